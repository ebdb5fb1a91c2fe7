' Turns menu clicks into calls to GetPicPage: each pattern item has its own Click handler, and
' each handler picks a pair of five-letter names from the current captions of two toggle items,
' mnuBjQj and mnuDtJt. The first letter of the word name is B when mnuBjQj reads "背景" and O
' otherwise. The second letter is D when mnuDtJt reads "动态" and J otherwise, and the last three
' letters are fixed per handler. The image name is the word name with a leading Q, or Nothing in
' the "背景" case. The handlers keep no state of their own, so the result depends only on the two
' captions at click time, while the last handler deletes a cached .tif, rebuilds XML through
' imgToXml and reports progress and outcome on MeNet.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Windows.Forms

Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Both toggle captions are read at click time, so whatever last set their Text decides the
    ''' names. With "背景" and "动态", this passes ("BDQFN", Nothing). With any other caption on mnuBjQj
    ''' and mnuDtJt not reading "动态", it passes ("OJQFN", "QJQFN").
    ''' </summary>
    Private Sub mnuQdfn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdfn.Click
        Dim wordTable As String
        Dim imgTable As String
        ' This is an exact match on the caption. Any other text, including an empty one, falls to
        ' the else branch, where both names are set.
        If mnuBjQj.Text = "背景" Then
            ' Only the second letter depends on this test: D for "动态", J for any other caption, in
            ' both outer branches alike.
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQFN"
            Else
                wordTable = "BJQFN"
            End If
            ' In the "背景" case no image name is chosen, so GetPicPage receives Nothing as its
            ' second argument on this path.
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQFN"
                ' The image name is the word name with its leading O replaced by Q, a pairing that
                ' every handler in this file keeps.
                imgTable = "QDQFN"
            Else
                wordTable = "OJQFN"
                imgTable = "QJQFN"
            End If
        End If
        ' Every branch assigns wordTable before this call, so it is never Nothing here. imgTable
        ' is Nothing only on the "背景" path.
        GetPicPage(wordTable, imgTable)
    End Sub

    ''' <summary>
    ''' Same scheme as mnuQdfn with the suffix QJK, giving BDQJK or BJQJK alone, or the pairs
    ''' ODQJK/QDQJK and OJQJK/QJQJK.
    ''' </summary>
    Private Sub mnuQdjk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdjk.Click
        Dim wordTable As String
        Dim imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQJK"
            Else
                wordTable = "BJQJK"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQJK"
                imgTable = "QDQJK"
            Else
                wordTable = "OJQJK"
                imgTable = "QJQJK"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QLM. With mnuBjQj not reading "背景" and mnuDtJt reading "动态", the pair is ("ODQLM",
    ''' "QDQLM").
    ''' </summary>
    Private Sub mnuQdlm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdlm.Click
        Dim wordTable As String
        Dim imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQLM"
            Else
                wordTable = "BJQLM"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQLM"
                imgTable = "QDQLM"
            Else
                wordTable = "OJQLM"
                imgTable = "QJQLM"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QSK. Both variables share one Dim, and As String applies to each of them.
    ''' </summary>
    Private Sub mnuQdsk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdsk.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQSK"
            Else
                wordTable = "BJQSK"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQSK"
                imgTable = "QDQSK"
            Else
                wordTable = "OJQSK"
                imgTable = "QJQSK"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QXL. In the "背景" and non-"动态" case, only "BJQXL" is passed.
    ''' </summary>
    Private Sub mnuQdxl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdxl.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQXL"
            Else
                wordTable = "BJQXL"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQXL"
                imgTable = "QDQXL"
            Else
                wordTable = "OJQXL"
                imgTable = "QJQXL"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QYC, following the same four-way choice as the handlers above.
    ''' </summary>
    Private Sub mnuQdyc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdyc.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQYC"
            Else
                wordTable = "BJQYC"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQYC"
                imgTable = "QDQYC"
            Else
                wordTable = "OJQYC"
                imgTable = "QJQYC"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QJJ. It differs from mnuWjjj's WJJ only in the third letter, which keeps the menu
    ''' groups apart.
    ''' </summary>
    Private Sub mnuQdjj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdjj.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQJJ"
            Else
                wordTable = "BJQJJ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQJJ"
                imgTable = "QDQJJ"
            Else
                wordTable = "OJQJJ"
                imgTable = "QJQJJ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QWX. The image name is QDQWX or QJQWX outside the "背景" case.
    ''' </summary>
    Private Sub mnuQdwx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdwx.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQWX"
            Else
                wordTable = "BJQWX"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQWX"
                imgTable = "QDQWX"
            Else
                wordTable = "OJQWX"
                imgTable = "QJQWX"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QGD, following the same four-way choice.
    ''' </summary>
    Private Sub mnuQdgd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdgd.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQGD"
            Else
                wordTable = "BJQGD"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQGD"
                imgTable = "QDQGD"
            Else
                wordTable = "OJQGD"
                imgTable = "QJQGD"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QQP, so the image names carry Q twice, for example QJQQP.
    ''' </summary>
    Private Sub mnuQdqp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdqp.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQQP"
            Else
                wordTable = "BJQQP"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQQP"
                imgTable = "QDQQP"
            Else
                wordTable = "OJQQP"
                imgTable = "QJQQP"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QJP. Do not confuse it with QJJ above, since the strings differ only in the last
    ''' letter.
    ''' </summary>
    Private Sub mnuQdjp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdjp.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQJP"
            Else
                wordTable = "BJQJP"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQJP"
                imgTable = "QDQJP"
            Else
                wordTable = "OJQJP"
                imgTable = "QJQJP"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix QNN, the last handler whose third letter is Q.
    ''' </summary>
    Private Sub mnuQdnn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuQdnn.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDQNN"
            Else
                wordTable = "BJQNN"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODQNN"
                imgTable = "QDQNN"
            Else
                wordTable = "OJQNN"
                imgTable = "QJQNN"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub

    ''' <summary>
    ''' Starts the handlers whose names carry J as the third letter. The suffix JTK drops the G of
    ''' the menu name, so the names are typed in full, not built from the control name.
    ''' </summary>
    Private Sub mnuJgtk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgtk.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJTK"
            Else
                wordTable = "BJJTK"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJTK"
                imgTable = "QDJTK"
            Else
                wordTable = "OJJTK"
                imgTable = "QJJTK"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JYY. In the "动态" case, the non-"背景" pair is ("ODJYY", "QDJYY").
    ''' </summary>
    Private Sub mnuJgyy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgyy.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJYY"
            Else
                wordTable = "BJJYY"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJYY"
                imgTable = "QDJYY"
            Else
                wordTable = "OJJYY"
                imgTable = "QJJYY"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JSL, following the same four-way choice.
    ''' </summary>
    Private Sub mnuJgsl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgsl.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJSL"
            Else
                wordTable = "BJJSL"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJSL"
                imgTable = "QDJSL"
            Else
                wordTable = "OJJSL"
                imgTable = "QJJSL"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JHH, following the same four-way choice.
    ''' </summary>
    Private Sub mnuJghh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJghh.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJHH"
            Else
                wordTable = "BJJHH"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJHH"
                imgTable = "QDJHH"
            Else
                wordTable = "OJJHH"
                imgTable = "QJJHH"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JJH. In the "背景" plus non-"动态" case, the word name is BJJJH, where the toggle letter
    ''' and the group letter are both J.
    ''' </summary>
    Private Sub mnuJgjh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgjh.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJJH"
            Else
                wordTable = "BJJJH"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJJH"
                imgTable = "QDJJH"
            Else
                wordTable = "OJJJH"
                imgTable = "QJJJH"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' The handler and its control are both spelled mnjJgcx, and the Handles clause ties them
    ''' together. The suffix is JCX.
    ''' </summary>
    Private Sub mnjJgcx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnjJgcx.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJCX"
            Else
                wordTable = "BJJCX"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJCX"
                imgTable = "QDJCX"
            Else
                wordTable = "OJJCX"
                imgTable = "QJJCX"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JDD, following the same four-way choice.
    ''' </summary>
    Private Sub mnuJgdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgdd.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJDD"
            Else
                wordTable = "BJJDD"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJDD"
                imgTable = "QDJDD"
            Else
                wordTable = "OJJDD"
                imgTable = "QJJDD"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JDG. It differs from JDD only in the last letter.
    ''' </summary>
    Private Sub mnuJgdg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgdg.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJDG"
            Else
                wordTable = "BJJDG"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJDG"
                imgTable = "QDJDG"
            Else
                wordTable = "OJJDG"
                imgTable = "QJJDG"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix JQX, the last handler whose third letter is J.
    ''' </summary>
    Private Sub mnuJgqx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJgqx.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDJQX"
            Else
                wordTable = "BJJQX"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODJQX"
                imgTable = "QDJQX"
            Else
                wordTable = "OJJQX"
                imgTable = "QJJQX"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub

    ''' <summary>
    ''' Starts the handlers with W as the third letter. Here the last two letters do not follow the
    ''' menu name: mnuWjbg maps to WBQ, so search by the literal strings when tracing a name back to
    ''' its menu.
    ''' </summary>
    Private Sub mnuWjbg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjbg.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWBQ"
            Else
                wordTable = "BJWBQ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWBQ"
                imgTable = "QDWBQ"
            Else
                wordTable = "OJWBQ"
                imgTable = "QJWBQ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjcy uses the suffix WCJ, not letters taken from its own name.
    ''' </summary>
    Private Sub mnuWjcy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjcy.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWCJ"
            Else
                wordTable = "BJWCJ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWCJ"
                imgTable = "QDWCJ"
            Else
                wordTable = "OJWCJ"
                imgTable = "QJWCJ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix WSW, which here does match the menu name.
    ''' </summary>
    Private Sub mnuWjsw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjsw.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWSW"
            Else
                wordTable = "BJWSW"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWSW"
                imgTable = "QDWSW"
            Else
                wordTable = "OJWSW"
                imgTable = "QJWSW"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix WDQ, following the same four-way choice.
    ''' </summary>
    Private Sub mnuWjdq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjdq.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWDQ"
            Else
                wordTable = "BJWDQ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWDQ"
                imgTable = "QDWDQ"
            Else
                wordTable = "OJWDQ"
                imgTable = "QJWDQ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjfz uses the suffix WFS.
    ''' </summary>
    Private Sub mnuWjfz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjfz.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWFS"
            Else
                wordTable = "BJWFS"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWFS"
                imgTable = "QDWFS"
            Else
                wordTable = "OJWFS"
                imgTable = "QJWFS"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjrh uses the suffix WXD.
    ''' </summary>
    Private Sub mnuWjrh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjrh.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWXD"
            Else
                wordTable = "BJWXD"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWXD"
                imgTable = "QDWXD"
            Else
                wordTable = "OJWXD"
                imgTable = "QJWXD"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjwj uses the suffix WGJ.
    ''' </summary>
    Private Sub mnuWjwj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjwj.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWGJ"
            Else
                wordTable = "BJWGJ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWGJ"
                imgTable = "QDWGJ"
            Else
                wordTable = "OJWGJ"
                imgTable = "QJWGJ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjjz uses the suffix WJS.
    ''' </summary>
    Private Sub mnuWjjz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjjz.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWJS"
            Else
                wordTable = "BJWJS"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWJS"
                imgTable = "QDWJS"
            Else
                wordTable = "OJWJS"
                imgTable = "QJWJS"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix WJJ. It is told apart from mnuQdjj's QJJ only by the third letter.
    ''' </summary>
    Private Sub mnuWjjj_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjjj.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWJJ"
            Else
                wordTable = "BJWJJ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWJJ"
                imgTable = "QDWJJ"
            Else
                wordTable = "OJWJJ"
                imgTable = "QJWJJ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix WJT, following the same four-way choice.
    ''' </summary>
    Private Sub mnuWjjt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjjt.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWJT"
            Else
                wordTable = "BJWJT"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWJT"
                imgTable = "QDWJT"
            Else
                wordTable = "OJWJT"
                imgTable = "QJWJT"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjwy uses the suffix WWJ.
    ''' </summary>
    Private Sub mnuWjwy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjwy.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWWJ"
            Else
                wordTable = "BJWWJ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWWJ"
                imgTable = "QDWWJ"
            Else
                wordTable = "OJWWJ"
                imgTable = "QJWWJ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuWjtw uses the suffix WTY.
    ''' </summary>
    Private Sub mnuWjtw_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjtw.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWTY"
            Else
                wordTable = "BJWTY"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWTY"
                imgTable = "QDWTY"
            Else
                wordTable = "OJWTY"
                imgTable = "QJWTY"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix WQC, the last handler whose third letter is W.
    ''' </summary>
    Private Sub mnuWjqc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWjqc.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDWQC"
            Else
                wordTable = "BJWQC"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODWQC"
                imgTable = "QDWQC"
            Else
                wordTable = "OJWQC"
                imgTable = "QJWQC"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub

    ''' <summary>
    ''' Starts the handlers with T as the third letter. Here the suffix is TBZ, giving for example
    ''' ("OJTBZ", "QJTBZ").
    ''' </summary>
    Private Sub mnuTabz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTabz.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDTBZ"
            Else
                wordTable = "BJTBZ"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODTBZ"
                imgTable = "QDTBZ"
            Else
                wordTable = "OJTBZ"
                imgTable = "QJTBZ"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix TFH, following the same four-way choice.
    ''' </summary>
    Private Sub mnuTafh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTafh.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDTFH"
            Else
                wordTable = "BJTFH"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODTFH"
                imgTable = "QDTFH"
            Else
                wordTable = "OJTFH"
                imgTable = "QJTFH"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' mnuTacz uses the suffix THW, not the letters of its menu name.
    ''' </summary>
    Private Sub mnuTacz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTacz.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDTHW"
            Else
                wordTable = "BJTHW"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODTHW"
                imgTable = "QDTHW"
            Else
                wordTable = "OJTHW"
                imgTable = "QJTHW"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix TBK. It differs from TBZ only in the last letter.
    ''' </summary>
    Private Sub mnuTabk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTabk.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDTBK"
            Else
                wordTable = "BJTBK"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODTBK"
                imgTable = "QDTBK"
            Else
                wordTable = "OJTBK"
                imgTable = "QJTBK"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub
    ''' <summary>
    ''' Suffix TXT. With "背景" and a non-"动态" caption, the only name passed is BJTXT.
    ''' </summary>
    Private Sub mnuTaxt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTaxt.Click
        Dim wordTable, imgTable As String
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                wordTable = "BDTXT"
            Else
                wordTable = "BJTXT"
            End If
            imgTable = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                wordTable = "ODTXT"
                imgTable = "QDTXT"
            Else
                wordTable = "OJTXT"
                imgTable = "QJTXT"
            End If
        End If
        GetPicPage(wordTable, imgTable)
    End Sub

    ''' <summary>
    ''' Close raises the form's FormClosing and FormClosed events before the form goes away, so any
    ''' handlers for those run from here.
    ''' </summary>
    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the update in a fixed order. It shows the bar, deletes the cached .tif for the current
    ''' word, then rebuilds only if the configuration image exists. Status text on MeNet reports the
    ''' result.
    ''' </summary>
    Private Sub mnuPzgx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPzgx.Click
        Try
            ' The progress bar and status label belong to MeNet, which must already exist when
            ' this menu is used. The values 10, 40 and 100 are fixed marks set between steps, not
            ' measured progress.
            MeNet.ProgressBar1.Visible = True
            MeNet.ProgressBar1.Value = 10

            ' The path is built by plain concatenation, so DirPath must already end with a
            ' separator. With word.ID 25, the file is DirPath followed by image\25.tif.
            Dim filePath As String = DirPath + "image\" + word.ID.ToString + ".tif"
            ' The delete runs before the configuration check, so the cached file is gone even when
            ' the update then reports failure. A missing file is simply skipped, but a delete that
            ' throws lands in the Catch.
            If File.Exists(filePath) Then File.Delete(filePath)
            MeNet.ProgressBar1.Value = 40

            ' imgToXml runs only when backImgBdPath names an existing file. Otherwise the bar
            ' stops at 40 and the failure text is shown.
            If File.Exists(backImgBdPath) Then  '图片配置
                imgToXml()
                MeNet.ProgressBar1.Value = 100
                MeNet.mnuText.Text = "更新成功！"
            Else
                MeNet.mnuText.Text = "更新失败！"
            End If

        Catch ex As Exception
            ' Any exception from building the path, the delete or imgToXml is caught here and
            ' shown only as the failure text, with no detail kept.
            MeNet.mnuText.Text = "更新失败！"
        End Try
        ' This line sits outside the Try, so the bar is hidden after success, failure and
        ' exception alike. Its Value stays wherever the run stopped until the next run resets it
        ' to 10.
        MeNet.ProgressBar1.Visible = False
    End Sub

End Class
