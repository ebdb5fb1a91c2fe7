Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every handler in this file builds a five-character set code for GetPicPage. The first
    ''' character is B for background or O for foreground. The second is D for animated or J for
    ''' static. The last three name the category. For example, foreground plus static here gives
    ''' "OJZSG". The category part ZSG does not follow the handler name, so find a category by its
    ''' code, not by the menu name.
    ''' </summary>
    Private Sub mnuZwgp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwgp.Click
        Dim Field As String
        ' On the background path this stays Nothing, so GetPicPage gets no paired set for
        ' background pictures. Only the foreground branches fill it.
        Dim FieldBj As String = Nothing

        ' Background is tested first, so the animated choice only changes the second character
        ' here and never adds a paired set.
        If mnuBjQj.Text = "背景" Then
            ' Only exact text selects the animated code. Any other value in mnuDtJt, including an
            ' empty box, falls to the Else and puts J in the second place.
            If mnuDtJt.Text = "动态" Then
                Field = "BDZSG"
            Else
                Field = "BJZSG"
            End If
        Else
            ' This Else also catches any mnuBjQj text other than the exact background literal,
            ' including an empty box. Such a value is treated as foreground, so a paired Q code
            ' goes out as well.
            If mnuDtJt.Text = "动态" Then
                ' A foreground set always comes with the background set whose code has Q in place
                ' of the leading O and the same other four characters, here "ODZSG" with "QDZSG".
                ' A new category must keep this pairing in both the animated and the static
                ' branch.
                Field = "ODZSG"
                FieldBj = "QDZSG"
            Else
                ' The static foreground case uses the same pairing with J in second place, so
                ' "OJZSG" goes out together with "QJZSG".
                Field = "OJZSG"
                FieldBj = "QJZSG"
            End If
        End If
        ' Every branch assigns Field, so the call always gets a set code. It runs once per click,
        ' with whatever the two combo boxes showed at that moment.
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category ZSC. Background gives "BDZSC" or "BJZSC" alone. Foreground gives "ODZSC" with
    ''' "QDZSC", or "OJZSC" with "QJZSC". It shares ZS with mnuZwgp, so the two handlers' codes
    ''' differ only in the fifth character.
    ''' </summary>
    Private Sub mnuZwsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwsc.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        ' Both combo boxes are read when the click happens, not stored. Changing either box later
        ' has no effect until a menu item is clicked again.
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDZSC"
            Else
                Field = "BJZSC"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODZSC"
                FieldBj = "QDZSC"
            Else
                Field = "OJZSC"
                FieldBj = "QJZSC"
            End If
        End If
        ' GetPicPage is called as a statement, so no result from it is used here. The handler ends
        ' right after the call.
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category ZZW. It shares only the Z with the other mnuZw handlers. For example, static
    ''' background "BJZZW" differs from "BJZSC" in both the fourth and fifth characters.
    ''' </summary>
    Private Sub mnuZwzw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwzw.Click
        Dim Field As String
        ' This handler holds six code literals: four for Field and two for FieldBj. A change of
        ' category must edit all six the same way, or the pair sent for one combination will no
        ' longer match.
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDZZW"
            Else
                Field = "BJZZW"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODZZW"
                FieldBj = "QDZZW"
            Else
                Field = "OJZZW"
                FieldBj = "QJZZW"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' All the mnuDw handlers put D in the third place. An animated code therefore starts with two
    ''' Ds, as in "BDDCS" or "ODDCS". Only the second character is the animated flag.
    ''' </summary>
    Private Sub mnuDwcs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwcs.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDCS"
            Else
                Field = "BJDCS"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDCS"
                FieldBj = "QDDCS"
            Else
                Field = "OJDCS"
                FieldBj = "QJDCS"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category DKC. Animated background yields "BDDKC", with the doubled D. Static foreground
    ''' yields "OJDKC" paired with "QJDKC".
    ''' </summary>
    Private Sub mnuDwkc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwkc.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDKC"
            Else
                Field = "BJDKC"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDKC"
                FieldBj = "QDDKC"
            Else
                Field = "OJDKC"
                FieldBj = "QJDKC"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category DQN. In the paired code "QDDQN", Q appears first and fourth. Only the leading Q
    ''' marks the paired background set; the fourth-place Q belongs to the category.
    ''' </summary>
    Private Sub mnuDwqn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwqn.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDQN"
            Else
                Field = "BJDQN"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDQN"
                FieldBj = "QDDQN"
            Else
                Field = "OJDQN"
                FieldBj = "QJDQN"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category DPX. The four Field values differ only in their first two characters, while "DPX"
    ''' stays fixed across all six literals.
    ''' </summary>
    Private Sub mnuDwpx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwpx.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDPX"
            Else
                Field = "BJDPX"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDPX"
                FieldBj = "QDDPX"
            Else
                Field = "OJDPX"
                FieldBj = "QJDPX"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category DSC. mnuZwsc uses ZSC and mnuXwsc uses XSC, so these last two letters occur in
    ''' three groups. Only the third character tells those codes apart.
    ''' </summary>
    Private Sub mnuDwsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwsc.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDSC"
            Else
                Field = "BJDSC"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDSC"
                FieldBj = "QDDSC"
            Else
                Field = "OJDSC"
                FieldBj = "QJDSC"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category DRS. Here R sits in the fourth place, unlike the mnuRw handlers, which put R third.
    ''' So "BDDRS" is a D-group code, not an R-group one.
    ''' </summary>
    Private Sub mnuDwrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwrs.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDRS"
            Else
                Field = "BJDRS"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDRS"
                FieldBj = "QDDRS"
            Else
                Field = "OJDRS"
                FieldBj = "QJDRS"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category DQG, while mnuRwqg uses RQG. Copying between these two handlers means changing the
    ''' third character in all six literals.
    ''' </summary>
    Private Sub mnuDwqg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDwqg.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDDQG"
            Else
                Field = "BJDQG"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODDQG"
                FieldBj = "QDDQG"
            Else
                Field = "OJDQG"
                FieldBj = "QJDQG"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' All the mnuRw handlers put R in the third place, followed by the last two letters of the
    ''' handler name. For example, mnuRwwr gives "BDRWR" for animated background and "OJRWR" with
    ''' "QJRWR" for static foreground.
    ''' </summary>
    Private Sub mnuRwwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwwr.Click
        ' Animated background here is "BDRWR". The R group letter and the final R come from
        ' different parts of the code, so the same letter in the third and fifth places is not a
        ' repeat by mistake.
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRWR"
            Else
                Field = "BJRWR"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRWR"
                FieldBj = "QDRWR"
            Else
                Field = "OJRWR"
                FieldBj = "QJRWR"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RMX. Background paths send "BDRMX" or "BJRMX" with FieldBj left Nothing. Foreground
    ''' paths send an O code and its matching Q code.
    ''' </summary>
    Private Sub mnuRwmx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwmx.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRMX"
            Else
                Field = "BJRMX"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRMX"
                FieldBj = "QDRMX"
            Else
                Field = "OJRMX"
                FieldBj = "QJRMX"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RZG. Animated foreground sends "ODRZG" and "QDRZG" together. This is one of four
    ''' R-group codes that begin RZ.
    ''' </summary>
    Private Sub mnuRwzg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzg.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRZG"
            Else
                Field = "BJRZG"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRZG"
                FieldBj = "QDRZG"
            Else
                Field = "OJRZG"
                FieldBj = "QJRZG"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RLR. Static foreground pairs "OJRLR" with "QJRLR". Static background sends only
    ''' "BJRLR".
    ''' </summary>
    Private Sub mnuRwlr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwlr.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRLR"
            Else
                Field = "BJRLR"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRLR"
                FieldBj = "QDRLR"
            Else
                Field = "OJRLR"
                FieldBj = "QJRLR"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RSE. The background result depends on mnuDtJt: "BDRSE" for the animated text and
    ''' "BJRSE" for anything else.
    ''' </summary>
    Private Sub mnuRwse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwse.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRSE"
            Else
                Field = "BJRSE"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRSE"
                FieldBj = "QDRSE"
            Else
                Field = "OJRSE"
                FieldBj = "QJRSE"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RZI. RZG, RZI, RZO and RZR differ only in the fifth character, so check that letter
    ''' first when a menu item loads the wrong set.
    ''' </summary>
    Private Sub mnuRwzi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzi.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRZI"
            Else
                Field = "BJRZI"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRZI"
                FieldBj = "QDRZI"
            Else
                Field = "OJRZI"
                FieldBj = "QJRZI"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RZO. It is next to RZI and RZR, and like them the only difference is in the last
    ''' character.
    ''' </summary>
    Private Sub mnuRwzo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzo.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRZO"
            Else
                Field = "BJRZO"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRZO"
                FieldBj = "QDRZO"
            Else
                Field = "OJRZO"
                FieldBj = "QJRZO"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RZR. Animated background gives "BDRZR". Static foreground gives "OJRZR" paired with
    ''' "QJRZR".
    ''' </summary>
    Private Sub mnuRwzr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwzr.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRZR"
            Else
                Field = "BJRZR"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRZR"
                FieldBj = "QDRZR"
            Else
                Field = "OJRZR"
                FieldBj = "QJRZR"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RQG. The D group has DQG and this group has RQG, with the third character as the
    ''' only difference.
    ''' </summary>
    Private Sub mnuRwqg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwqg.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRQG"
            Else
                Field = "BJRQG"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRQG"
                FieldBj = "QDRQG"
            Else
                Field = "OJRQG"
                FieldBj = "QJRQG"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category RXR. The X in fourth place is part of the category. It is not the third-place group
    ''' letter that the mnuXw handlers use.
    ''' </summary>
    Private Sub mnuRwxr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRwxr.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDRXR"
            Else
                Field = "BJRXR"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODRXR"
                FieldBj = "QDRXR"
            Else
                Field = "OJRXR"
                FieldBj = "QJRXR"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' All the mnuXw handlers put X in the third place. Most then take the last two letters of the
    ''' handler name, as XXL here, but several below do not.
    ''' </summary>
    Private Sub mnuXwxl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwxl.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' In "BDXXL", the first X is the group letter and the second begins the category.
                ' Both are needed to keep all five characters.
                Field = "BDXXL"
            Else
                Field = "BJXXL"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXXL"
                FieldBj = "QDXXL"
            Else
                Field = "OJXXL"
                FieldBj = "QJXXL"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' The category part here is XHY, not the YY the handler name suggests.
    ''' </summary>
    Private Sub mnuXwyy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwyy.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXHY"
            Else
                Field = "BJXHY"
            End If
        Else
            ' Foreground pairs "ODXHY" with "QDXHY". The Q code repeats the same HY ending, so
            ' renaming this category means editing both literals in each foreground branch.
            If mnuDtJt.Text = "动态" Then
                Field = "ODXHY"
                FieldBj = "QDXHY"
            Else
                Field = "OJXHY"
                FieldBj = "QJXHY"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' The category part here is XYS, not the CY the handler name suggests.
    ''' </summary>
    Private Sub mnuXwcy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwcy.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXYS"
            Else
                Field = "BJXYS"
            End If
        Else
            ' Animated foreground sends "ODXYS" and "QDXYS". XYS also begins with the XY used by
            ' mnuXwyw's XYW, so the fifth character tells them apart.
            If mnuDtJt.Text = "动态" Then
                Field = "ODXYS"
                FieldBj = "QDXYS"
            Else
                Field = "OJXYS"
                FieldBj = "QJXYS"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XXX, so animated background is "BDXXX". It differs from mnuXwxl's "BDXXL" only in
    ''' the last character.
    ''' </summary>
    Private Sub mnuXwxx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwxx.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXXX"
            Else
                Field = "BJXXX"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXXX"
                FieldBj = "QDXXX"
            Else
                Field = "OJXXX"
                FieldBj = "QJXXX"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XCT. It follows the usual layout: B or O first, D or J second, then XCT.
    ''' </summary>
    Private Sub mnuXwct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwct.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXCT"
            Else
                Field = "BJXCT"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXCT"
                FieldBj = "QDXCT"
            Else
                Field = "OJXCT"
                FieldBj = "QJXCT"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' This handler pairs sets differently from all the others in this file, so do not copy it as a
    ''' template for a new category.
    ''' </summary>
    Private Sub mnuXwzs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwzs.Click
        Dim Field As String
        Dim FieldBj As String = ""

        ' Every branch of this handler assigns FieldBj, so GetPicPage never gets Nothing from
        ' here.
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Here the background branch also passes a second set code, the static foreground
                ' set "OJXZS". It passes this in both the animated and the static case, so the
                ' second argument is an O code here, not a Q code.
                Field = "BDXZS"
                FieldBj = "OJXZS"
            Else
                ' Static background sends "BJXZS" with "OJXZS". The static foreground path below
                ' sends "OJXZS" as Field, so the same code can reach GetPicPage as either the
                ' first or the second argument.
                Field = "BJXZS"
                FieldBj = "OJXZS"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                ' The foreground branches keep the usual pairing: "ODXZS" with "QDXZS", and
                ' "OJXZS" with "QJXZS".
                Field = "ODXZS"
                FieldBj = "QDXZS"
            Else
                ' Here "OJXZS" is the first argument, while both background paths above pass it
                ' second.
                Field = "OJXZS"
                FieldBj = "QJXZS"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XJY. XJY, XJC and XJL all begin XJ, so only the fifth character separates these
    ''' three categories.
    ''' </summary>
    Private Sub mnuXwjy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwjy.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXJY"
            Else
                Field = "BJXJY"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXJY"
                FieldBj = "QDXJY"
            Else
                Field = "OJXJY"
                FieldBj = "QJXJY"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' The category part here is XJC, not the JZ the handler name suggests.
    ''' </summary>
    Private Sub mnuXwjz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwjz.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXJC"
            Else
                Field = "BJXJC"
            End If
        Else
            ' Foreground gives "ODXJC" with "QDXJC", or "OJXJC" with "QJXJC". Background gives
            ' "BDXJC" or "BJXJC" with no paired set.
            If mnuDtJt.Text = "动态" Then
                Field = "ODXJC"
                FieldBj = "QDXJC"
            Else
                Field = "OJXJC"
                FieldBj = "QJXJC"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' The category part here is XJL, not the JW the handler name suggests.
    ''' </summary>
    Private Sub mnuXwjw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwjw.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXJL"
            Else
                Field = "BJXJL"
            End If
        Else
            ' Animated foreground sends "ODXJL" and "QDXJL". The category has JL at the end even
            ' though the handler name ends in jw.
            If mnuDtJt.Text = "动态" Then
                Field = "ODXJL"
                FieldBj = "QDXJL"
            Else
                Field = "OJXJL"
                FieldBj = "QJXJL"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XSC. It follows the same layout as the ZSC and DSC handlers and differs from them
    ''' only in the third character.
    ''' </summary>
    Private Sub mnuXwsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwsc.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXSC"
            Else
                Field = "BJXSC"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXSC"
                FieldBj = "QDXSC"
            Else
                Field = "OJXSC"
                FieldBj = "QJXSC"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XSM. Static background sends "BJXSM" alone, and FieldBj stays Nothing.
    ''' </summary>
    Private Sub mnuXwsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwsm.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXSM"
            Else
                Field = "BJXSM"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXSM"
                FieldBj = "QDXSM"
            Else
                Field = "OJXSM"
                FieldBj = "QJXSM"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XWY. Animated foreground pairs "ODXWY" with "QDXWY".
    ''' </summary>
    Private Sub mnuXwwy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwwy.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXWY"
            Else
                Field = "BJXWY"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXWY"
                FieldBj = "QDXWY"
            Else
                Field = "OJXWY"
                FieldBj = "QJXWY"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XTY. The four possible Field values are "BDXTY", "BJXTY", "ODXTY" and "OJXTY".
    ''' </summary>
    Private Sub mnuXwty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwty.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXTY"
            Else
                Field = "BJXTY"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXTY"
                FieldBj = "QDXTY"
            Else
                Field = "OJXTY"
                FieldBj = "QJXTY"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XYW. Compare XYS from mnuXwcy: the two differ only in the fifth character.
    ''' </summary>
    Private Sub mnuXwyw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwyw.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXYW"
            Else
                Field = "BJXYW"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXYW"
                FieldBj = "QDXYW"
            Else
                Field = "OJXYW"
                FieldBj = "QJXYW"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XZF. Static foreground sends "OJXZF" with "QJXZF".
    ''' </summary>
    Private Sub mnuXwzf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwzf.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXZF"
            Else
                Field = "BJXZF"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXZF"
                FieldBj = "QDXZF"
            Else
                Field = "OJXZF"
                FieldBj = "QJXZF"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XST. Only the two leading characters change with the combo boxes, and "XST" is the
    ''' same in all six literals.
    ''' </summary>
    Private Sub mnuXwst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwst.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXST"
            Else
                Field = "BJXST"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXST"
                FieldBj = "QDXST"
            Else
                Field = "OJXST"
                FieldBj = "QJXST"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XZC. XZC, XZF and XZS all begin XZ. Of these, only XZS uses the different
    ''' background pairing.
    ''' </summary>
    Private Sub mnuXwzc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwzc.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXZC"
            Else
                Field = "BJXZC"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXZC"
                FieldBj = "QDXZC"
            Else
                Field = "OJXZC"
                FieldBj = "QJXZC"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XBF. Animated background gives "BDXBF" alone. Animated foreground gives "ODXBF"
    ''' with "QDXBF".
    ''' </summary>
    Private Sub mnuXwbf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwbf.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXBF"
            Else
                Field = "BJXBF"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXBF"
                FieldBj = "QDXBF"
            Else
                Field = "OJXBF"
                FieldBj = "QJXBF"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category XSH. It shares XS with XSC, XSM and XST, so its fifth character is the one that
    ''' sets it apart.
    ''' </summary>
    Private Sub mnuXwsh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuXwsh.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDXSH"
            Else
                Field = "BJXSH"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODXSH"
                FieldBj = "QDXSH"
            Else
                Field = "OJXSH"
                FieldBj = "QJXSH"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' All the mnuQd handlers put Q in the third place. In "QDQAL", the leading Q marks the paired
    ''' background set for "ODQAL", and the third-place Q is the group letter these handlers share.
    ''' Only the first character decides the set family.
    ''' </summary>
    Private Sub mnuQdal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdal.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                ' Animated background is "BDQAL", with Q only in the group place. On this path
                ' FieldBj stays Nothing, so no code starting with Q is sent.
                Field = "BDQAL"
            Else
                Field = "BJQAL"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODQAL"
                FieldBj = "QDQAL"
            Else
                Field = "OJQAL"
                FieldBj = "QJQAL"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Category QAX. It differs from mnuQdal's QAL only in the fifth character. Its paired codes
    ''' are "QDQAX" and "QJQAX".
    ''' </summary>
    Private Sub mnuQdax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdax.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDQAX"
            Else
                Field = "BJQAX"
            End If
        Else
            If mnuDtJt.Text = "动态" Then
                Field = "ODQAX"
                FieldBj = "QDQAX"
            Else
                Field = "OJQAX"
                FieldBj = "QJQAX"
            End If
        End If
        GetPicPage(Field, FieldBj)
    End Sub

    ''' <summary>
    ''' Same scheme as mnuQdal: "BDQBS" or "BJQBS" for background alone, and "ODQBS" with "QDQBS" or
    ''' "OJQBS" with "QJQBS" for foreground.
    ''' </summary>
    Private Sub mnuQdbs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQdbs.Click
        Dim Field As String
        Dim FieldBj As String = Nothing

        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                Field = "BDQBS"
            Else
                Field = "BJQBS"
            End If
        Else
            ' The animated foreground path sends "ODQBS" with "QDQBS". Here the same letter Q
            ' marks both the paired set and the group, in different places.
            If mnuDtJt.Text = "动态" Then
                Field = "ODQBS"
                FieldBj = "QDQBS"
            Else
                Field = "OJQBS"
                FieldBj = "QJQBS"
            End If
        End If

        ' As in every other handler, this is the only call. The two codes are fixed by the
        ' combo-box text read during this click.
        GetPicPage(Field, FieldBj)
    End Sub


End Class
