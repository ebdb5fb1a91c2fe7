' Runs the upper panel of FormNet, and most of its data comes from the module-level array
' arrWmWzJj, whose rows hold ID, CM, YM, CX and JG in columns 0 to 4. LabSeek_Click acts on the
' text typed into mnuText in one of three ways: it checks a starting character for word chaining,
' it scores a guess in the word-guessing game by writing into the shared word record, or it passes
' the key to SearchChAn. LabelGxjg_Click copies every row of arrWmWzJj into table cxjg of a
' working Access copy and stores the result back as hzck.db. RadXk_CheckedChanged starts that
' rebuild, and once RadXk is checked the two lookup labels query cxjg instead of hzck.
' LabelZj_Click formats GetHyzj text into word.zj, and blnZjLock links it with the guessing
' branch.
Imports System.IO
Imports System.Media
Imports System.Data
Imports System.Data.OleDb

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

#Region "Panel_up窗体"

    ''' <summary>
    ''' Chooses its branch from the parent text of the selected tree node and from CxFs. Only the
    ''' plain search path at the end disables the button and calls SearchChAn; the 娱乐词句竞猜 branch
    ''' always returns before that.
    ''' </summary>
    Private Sub LabSeek_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabSeek.Click


        ' With no node selected, SelectedNode?.Level is Nothing, so the test is not true and
        ' execution continues to the checks below.
        If Sub_Main.MeNet.TreeView1.SelectedNode?.Level = 0 Then
            Beep()
            mnuText.Text = "先要选择树状视图中的子结点！"
            Return
        End If


        ' strKey is not declared in this method, so the trimmed input goes into a shared field
        ' that later code reads.
        strKey = Trim(mnuText.Text)

        Dim blnFind As Boolean
        If TreeView1.SelectedNode Is Nothing Then
            If CxFs <> "音码" Then
                mnuText.Text = "请先选择节点！"
                Exit Sub
            End If
        End If

        ' mnuText shows both user input and this form's own status messages, which contain 记录数 or
        ' an exclamation mark. Text like that is refused so a message is never searched as a key.
        If InStr(strKey, "记录数") > 0 Or _
           InStr(strKey, "！") > 0 Or _
           InStr(strKey, "!") > 0 Then
            mnuText.Text = "此处请输入自己的内容！"
            Exit Sub
        End If

        Dim strRoot As String = Nothing

        ' Parent is Nothing only for a level-0 node, which was rejected above, so strRoot in
        ' practice comes from the parent. With no node selected (音码 mode) it stays Nothing.
        If Sub_Main.MeNet.TreeView1.SelectedNode?.Parent Is Nothing Then
            strRoot = Sub_Main.MeNet.TreeView1.SelectedNode?.Text
        Else
            strRoot = Sub_Main.MeNet.TreeView1.SelectedNode.Parent.Text
        End If

        If strRoot = "词语接龙" Then

            '' 词语接龙试探是否有此字
            If Len(strKey) = 0 OrElse Len(strKey) > 1 Then
                mnuText.Text = "请先确定起始字！"
                Exit Sub
            End If

            strKey = Mid(strKey, 1, 1)

            Dim iDR As Int16


            Dim t As Integer
            iDR = DataGridView1.RowCount
            ' Checks only the first two columns of each grid row for an exact match. If no row
            ' matches, blnFind stays False and the search is refused.
            For t = 0 To iDR - 1
                Dim ty As Integer
                For ty = 0 To 1
                    If strKey = DataGridView1.Rows(t).Cells(ty).Value Then
                        blnFind = True
                        Exit For
                    End If
                Next
                If blnFind = True Then Exit For
            Next

            If blnFind = False Then
                mnuText.Text = "请输入表格中有的文字！"
                Exit Sub
            End If

            ' Disables the button and pumps messages so it appears disabled before the conversion
            ' and search run.
            LabSeek.Enabled = False
            Application.DoEvents()

            ' Mode 1 of DcJmJmZf is the same conversion the lookup labels apply to word.cm before
            ' they compare with CM.
            strKey = DcJmJmZf(strKey, 1, Sub_Main.MyMm)

        ElseIf CxFs = "娱乐词句竞猜" Then

            Dim vIndex As Integer
            Try
                ' The grid shows two entries per row, left then right, so cell (row 3, column 1)
                ' gives index 7. If there is no current cell the access throws, and the catch
                ' reports an error.
                vIndex = 2 * DataGridView1.CurrentCell.RowIndex + DataGridView1.CurrentCell.ColumnIndex '' 按列递序连续
            Catch ex As Exception
                Sub_Main.MeNet.mnuText.Text = "出错！"
                Exit Sub
            End Try



            Dim strClz As String = Sub_Main.arrWmWzJj(vIndex, 2)
            If strClz = "" OrElse strClz = Nothing Then
                Sub_Main.MeNet.mnuText.Text = "出错！"
                Exit Sub
            End If

            ' Removes half-width and full-width commas so that splitting on spaces leaves one
            ' syllable per element.
            strClz = Replace(strClz, ",", "")
            strClz = Replace(strClz, "，", "")

            Dim arrzimu() As String = strClz.Split(" ") '' 音码

            Dim strYmInput As String = Nothing
            Dim strfirst As String = Nothing
            Dim i As Integer
            ' Builds the guess key from the first letter of each syllable and stops at four. For
            ' example, "zhōng guó rén mín" gives "zgrm".
            For i = 0 To arrzimu.Length - 1
                strClz = Trim(arrzimu(i))
                If strClz = "" Then Continue For
                If strClz = Nothing Then Continue For
                strfirst = Mid(strClz, 1, 1)
                ' In pinyin only syllables that start with a, e or o can start with a toned vowel,
                ' so these three mappings cover the initial letters.
                If InStr("āáǎà", strfirst) > 0 Then strfirst = "a"
                If InStr("ēéěè", strfirst) > 0 Then strfirst = "e"
                If InStr("ōǒóò", strfirst) > 0 Then strfirst = "o"
                strYmInput = strYmInput + strfirst
                If strYmInput.Length >= 4 Then
                    Exit For
                End If
            Next

            Dim player As New SoundPlayer()
            ' A guess is accepted if it matches the initials without regard to case, if it is "="
            ' in half or full width, or if it equals the word in column 1 exactly. Any other input
            ' plays the miss sound and leaves blnZjLock False.
            If strKey.ToLower <> strYmInput.ToLower() Then
                If strKey = "=" Then GoTo br_Equal
                If strKey = "＝" Then GoTo br_Equal
                If strKey <> arrWmWzJj(vIndex, 1) Then
br_Explode:
                    blnZjLock = False
                    mnuText.Text = ""
                    player.Stream = My.Resources.扑的一声
                    player.Load()
                    player.Play()
                    Exit Sub
                End If
            End If
br_Equal:
            ' Raised before the word is written: the game window's drawing loop blanks word.cm
            ' and word.py while this lock is down. It is true after a hit and false after a
            ' miss; LabelZj_Click reads it.
            blnZjLock = True
            ' blnTextLock stays raised while cm, py and the measured size are replaced together.
            blnTextLock = True
            word.cm = arrWmWzJj(vIndex, 1)
            word.py = arrWmWzJj(vIndex, 2)

            ' The size is measured in 宋体 12, so whatever draws word.cm should use the same font
            ' for the size to fit.
            word.size = GetWordSize(word.cm, New Font("宋体", 12))
            blnTextLock = False

            player.Stream = My.Resources.咚咚咚
            player.Load()
            player.Play()
            Exit Sub

        End If

        ' Plain search path: shows the progress bar at 10 before calling SearchChAn.
        LabSeek.Enabled = False
        Sub_Main.MeNet.ProgressBar1.Visible = True
        Sub_Main.MeNet.ProgressBar1.Value = 10

        SearchChAn(strKey)
    End Sub

    ''' <summary>
    ''' Hover effect for the RadYk and RadXk buttons: white under the pointer, then back to the dark
    ''' panel colour.
    ''' </summary>
    Private Sub RadYk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadYk.MouseEnter
        RadYk.BackColor = Color.White
    End Sub

    Private Sub RadYk_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadYk.MouseLeave
        RadYk.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub

    Private Sub RadXk_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadXk.MouseEnter
        RadXk.BackColor = Color.White
    End Sub
    Private Sub RadXk_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadXk.MouseLeave
        RadXk.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub


    ''' <summary>
    ''' Makes the label look pressed by shifting it one pixel. Top is set to an absolute 1 and back
    ''' to 0, so this assumes the label sits at top 0.
    ''' </summary>
    Private Sub LabelGxjg_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelGxjg.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub

    Private Sub LabelGxjg_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelGxjg.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelGxjg_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelGxjg.MouseEnter
        LabelGxjg.BackColor = Color.White
    End Sub


    Private Sub LabelGxjg_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelGxjg.MouseLeave
        LabelGxjg.BackColor = Color.FromArgb(255, 69, 77, 94)
    End Sub

    ''' <summary>
    ''' Rebuilds table cxjg from arrWmWzJj. It makes hzck.mdb from hzck.db, empties cxjg, inserts
    ''' every row, converts the database back and puts it in place as hzck.db, then deletes
    ''' hzck.mdb.
    ''' </summary>
    Private Sub LabelGxjg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelGxjg.Click
        MeNet.Cursor = New Cursor(DhGb)

        MeNet.ProgressBar1.Visible = True
        MeNet.ProgressBar1.Value = 10

        Dim ds As New DataSet()

        Dim strKey As String = DirPath & "data\hzck.db"
        Dim blnOk As Boolean

        Dim strMdbFile As String
        Dim tempFile As String

        If File.Exists(strKey) = False Then
            MeNet.mnuText.Text = "词库文件损坏！"
            Me.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Visible = False
            Exit Sub
        End If


        ' The "out" call is expected to write hzckme.db. On failure, any partial copy is deleted.
        blnOk = JmjmFile(strKey, MyMm, "out")
        tempFile = DirPath & "data\hzckme.db"

        MeNet.ProgressBar1.Value = 20

        If blnOk = False Then
            MeNet.mnuText.Text = "更新结果库失败！"
            If File.Exists(tempFile) Then
                File.Delete(tempFile)
            End If
            Me.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Visible = False
            Exit Sub
        End If

        strMdbFile = DirPath & "data\hzck.mdb"

        ' Replaces any old hzck.mdb with the new copy. If that fails, both files are removed so no
        ' half-made database is left.
        Try
            If File.Exists(strMdbFile) Then
                File.Delete(strMdbFile)
            End If
            If File.Exists(tempFile) Then
                Rename(tempFile, strMdbFile)
            End If
        Catch exp As Exception
            MeNet.mnuText.Text = "词库文件损坏！"
            Try
                If File.Exists(tempFile) Then
                    File.Delete(tempFile)
                End If

                If File.Exists(strMdbFile) Then
                    File.Delete(strMdbFile)
                End If
            Catch exp1 As Exception
            End Try
            Me.Cursor = Cursors.Arrow : MeNet.ProgressBar1.Visible = False
            Exit Sub
        End Try

        MeNet.ProgressBar1.Value = 20

        strKey = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = YOUR_DB_PASSWORD;Data Source = " & strMdbFile

        Dim odcConn As New OleDbConnection(strKey)

        Dim d As OleDbDataAdapter
        Dim cmd As OleDbCommand
        Dim strSql As String

        ' cxjg is emptied first so rows from an earlier rebuild are not duplicated. Errors here
        ' are ignored, and the connection is closed on both paths.
        strSql = "delete from cxjg "
        Try
            odcConn.Open()

            d = New OleDbDataAdapter(strSql, odcConn)
            cmd = New OleDbCommand(strSql, odcConn)
            cmd.ExecuteNonQuery()

            odcConn.Close()
        Catch ex As Exception
            odcConn.Close()
        End Try

        MeNet.ProgressBar1.Value = 30

        Dim ti As Integer
        Dim iSum As Integer
        ' Length counts every element of the five-column array. For example, 120 entries give 600
        ' elements and 600 / 5 = 120 rows.
        iSum = (arrWmWzJj.Length) / 5

        Dim strCm, strYm, strCx, strJg As String
        Dim strSql_Zd As String
        Dim strSql_Zr As String

        odcConn.Open()
        Dim blnNext As Boolean = True
        Dim i As Integer
        For i = 0 To iSum - 1
            ti = arrWmWzJj(i, 0) '' ID
            strCm = arrWmWzJj(i, 1) '' CM
            strYm = arrWmWzJj(i, 2) '' YM
            strCx = arrWmWzJj(i, 3) '' CX
            strJg = arrWmWzJj(i, 4) '' JG

            ' OleDb binds ? placeholders by the order the parameters are added; the parameter
            ' names are not used to match.
            strSql_Zd = "insert into cxjg (ID,YM,CM,CX,JG) "

            strSql_Zr = "values (?,?,?,?,?)"

            strSql = strSql_Zd & strSql_Zr

            ' The first insert that fails closes the connection, sets blnNext to False and stops
            ' the loop, so the file is not converted back.
            Try
                cmd = New OleDbCommand(strSql, odcConn)
                cmd.Parameters.AddWithValue("@ID", CStr(ti))
                cmd.Parameters.AddWithValue("@YM", If(strCm, ""))
                cmd.Parameters.AddWithValue("@CM", If(strYm, ""))
                cmd.Parameters.AddWithValue("@CX", If(strCx, ""))
                cmd.Parameters.AddWithValue("@JG", If(strJg, ""))
                cmd.ExecuteNonQuery()

            Catch ex As Exception
                odcConn.Close()
                blnNext = False

                MeNet.mnuText.Text = "更新失败！"
                Exit For
            End Try
        Next
        odcConn.Close()

        MeNet.ProgressBar1.Value = 60
        If blnNext = True Then
            If File.Exists(strMdbFile) Then
                Dim tmpFile As String
                Try
                    tmpFile = DirPath & "data\hzckmi.mdb"
                    If File.Exists(tmpFile) Then
                        File.Delete(tmpFile)
                    End If
                    ' The "in" call is expected to write hzckmi.mdb, which is then renamed to
                    ' hzck.db.
                    blnOk = JmjmFile(strMdbFile, MyMm, "in")

                    If blnOk = True Then
                        tmpFile = DirPath & "data\hzck-bak.db"
                        strKey = DirPath & "data\hzck.db"
                        ' The backup hzck-bak.db is made only once, from the first hzck.db
                        ' replaced, and later runs keep it. When the backup already exists, the
                        ' current hzck.db is simply deleted.
                        If Not File.Exists(tmpFile) Then
                            Rename(strKey, tmpFile)
                        End If
                        File.Delete(strKey)

                        strMdbFile = DirPath & "data\hzckmi.mdb"

                        Rename(strMdbFile, strKey)
                        File.Delete(strMdbFile)

                        mnuText.Text = "更新成功！"
                    Else
                        mnuText.Text = "更新失败！"
                    End If
                Catch exp As Exception
                End Try
            End If
        Else
            mnuText.Text = "更新失败！"
        End If

        ' The working hzck.mdb is deleted at the end, whether the update succeeded or failed.
        Dim tmp As String
        tmp = DirPath & "data\hzck.mdb"

        If File.Exists(tmp) = True Then
            File.Delete(tmp)
        End If


        MeNet.ProgressBar1.Value = 100
        Me.Cursor = Cursors.Arrow
        MeNet.ProgressBar1.Visible = False

    End Sub
    Private Sub RadXk_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadXk.CheckedChanged
        ' CheckedChanged also fires on uncheck, and only checking starts a rebuild. Checking RadYk
        ' at the next step unchecks this one and raises this event again, which then returns here.
        If RadXk.Checked = False Then Exit Sub
        '' 只有词目超过了60才可能存放在新库中
        Dim intSum As Integer
        ' Same row count as the rebuild uses. With 60 or fewer entries, the choice goes back to
        ' RadYk and the rebuild label is disabled.
        intSum = arrWmWzJj.Length / 5
        If intSum <= 60 Then
            mnuText.Text = "词目数少无需到新库中搜索！"
            RadYk.Checked = True
            LabelGxjg.Enabled = False
            Exit Sub
        End If

        ' In 娱乐 mode RadXk is disabled and no rebuild runs.
        If CxFs = "娱乐" Then
            RadXk.Enabled = False
            Exit Sub
        End If
        ' Runs the rebuild at once, then enables LabelGxjg so the user can rebuild again by hand.
        If RadXk.Checked = True Then
            LabelGxjg_Click(sender, e)
            LabelGxjg.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Finds ZF and JB for the current word, then lists the entries with the same ZF in the
    ''' matching JB group. JB 3 stands alone, 1 and 2 are listed together, and 4 and 5 are listed
    ''' together, sorted by JB. The table is hzck or cxjg, depending on which radio button is
    ''' checked.
    ''' </summary>
    Private Sub labelJyc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelJy.Click


        Dim strCmVar As String = DcJmJmZf(word.cm, 1, MyMm)

        Dim strSql As String
        Dim strFileName As String
        Dim blnDataSeek As Boolean
        Dim strZf As String
        Dim intCount As Int16
        Dim strJc_Jw As String
        Dim intDj As Int16

        strJc_Jw = "hzck"
        If MeNet.RadYk.Checked = True Then
            strJc_Jw = "hzck"
        ElseIf MeNet.RadXk.Checked = True Then
            strJc_Jw = "cxjg"
        End If

        strFileName = DirPath & "data\hzck.mdb"
        ' Single quotes are doubled because the value is placed inside an Access string literal.
        strSql = "select ZF,JB from " & strJc_Jw & " where ( CM='" & Replace(strCmVar, "'", "''") & "')"
        blnDataSeek = ModSub.DataSeek(strFileName, strJc_Jw, strSql)
        strZf = Nothing
        intDj = 0

        If blnDataSeek = True Then
            ' DataSeek leaves its result in the shared MdbTable. Only the first matching row is
            ' used.
            intCount = MdbTable.Rows.Count
            If intCount >= 1 Then
                MdbRow = MdbTable.Rows(0)
                strZf = MdbRow.Item(0).ToString
                If strZf = "" Then strZf = Nothing
                intDj = Val(MdbRow.Item(1).ToString)
            End If
        End If

        ' In VB, comparing with Nothing treats Nothing and "" the same, so an empty ZF counts as
        ' not found.
        If strZf <> Nothing Then
            Dim strZfSql As String = Replace(strZf, "'", "''")
            Select Case intDj
                Case 3
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and JB= 3)"
                Case 1, 2
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and (JB=1 or JB= 2)) Order By JB ASC"
                Case 4, 5
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and (JB=4 or JB= 5)) Order By JB ASC"
            End Select
            GetSeekData(strFileName, strJc_Jw, strSql)
        Else
            Beep()
            MsgBox("没有查到数据！", MsgBoxStyle.Information, "友情提示")
        End If


    End Sub

    ''' <summary>
    ''' Same lookup as labelJyc_Click, except that JB is mirrored: 1 goes to 5, 2 to 4, 3 stays 3, 4
    ''' to 2 and 5 to 1. For example, a word with JB 2 lists entries with the same ZF and JB 4.
    ''' </summary>
    Private Sub labelFyc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFy.Click

        Dim strCmVar As String = DcJmJmZf(word.cm, 1, MyMm)


        Dim strSql As String
        Dim strFileName As String
        Dim blnDataSeek As Boolean
        Dim strZf As String
        Dim intCount As Int16
        Dim strJc_Jw As String
        Dim intDj As Int16

        strJc_Jw = "hzck"
        If MeNet.RadYk.Checked = True Then
            strJc_Jw = "hzck"
        ElseIf MeNet.RadXk.Checked = True Then
            strJc_Jw = "cxjg"
        End If

        strFileName = DirPath & "data\hzck.mdb"
        strSql = "select ZF,JB from " & strJc_Jw & " where ( CM='" & Replace(strCmVar, "'", "''") & "')"
        blnDataSeek = ModSub.DataSeek(strFileName, strJc_Jw, strSql)
        strZf = Nothing
        intDj = 0

        If blnDataSeek = True Then
            intCount = MdbTable.Rows.Count
            If intCount >= 1 Then
                MdbRow = MdbTable.Rows(0)
                strZf = MdbRow.Item(0).ToString
                If strZf = "" Then strZf = Nothing
                intDj = Val(MdbRow.Item(1).ToString)
            End If
        End If

        If strZf <> Nothing Then
            Dim strZfSql As String = Replace(strZf, "'", "''")
            Select Case intDj
                Case 1
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and JB= 5)"
                Case 2
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and JB=4)"
                Case 3
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and JB=3)"
                Case 4
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and JB=2)"
                Case 5
                    strSql = "select ID,YM,CM,CX,JG from " & strJc_Jw & " where (ZF= '" & strZfSql & "' and JB=1)"
            End Select
            GetSeekData(strFileName, strJc_Jw, strSql)
        Else
            Beep()
            MsgBox("没有查到数据！", MsgBoxStyle.Information, "友情提示")
        End If
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted

        ' Skips completion events for frames, whose URL differs from the document's own URL.
        If e.Url <> CType(sender.Document.Url, Uri) Then Exit Sub '连接不是发布的文档的url的都跳过
        Dim intLinkCount As Integer = sender.Document.Links.Count
        ' A page with no links is read as lines of the form key-item. Each line is made half-width
        ' and stripped of CR, LF and spaces, then split at its first hyphen. For example, "ab-12"
        ' adds item "12" under key "ab". Because collCmIdImg is a VB Collection, a repeated key
        ' makes Add throw.
        If intLinkCount = 0 Then
            Dim strPage As String = sender.Document.Body.OuterText
            Dim strm() As String = strPage.Split(ChrW(13))
            Dim strLine As String
            Dim tmp As String
            Dim blnFirst As Int16
            Dim i As Int16
            For i = 0 To strm.Length - 1
                strLine = strm(i)

                strLine = StrConv(strLine, VbStrConv.Narrow)

                strLine = Replace(strLine, Chr(10), "")
                strLine = Replace(strLine, Chr(13), "")
                strLine = Replace(strLine, " ", "")
                If strLine <> "" AndAlso strLine <> Nothing Then
                    blnFirst = InStr(strLine, "-")

                    tmp = Mid(strLine, 1, blnFirst - 1)
                    strLine = Mid(strLine, blnFirst + 1)

                    collCmIdImg.Add(strLine, tmp)

                End If
            Next
            ' After loading the list, the browser moves to the main page. That page has links, so
            ' its load takes the Else branch and makes the browser visible.
            Me.WebBrowser1.Navigate("http://www.wordgame-site.example/telvivik/cjhy_main.htm")
        Else
            Me.WebBrowser1.Visible = True
        End If

    End Sub

    Private Sub LabelZj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelZj.Click
        ' With mnuSz_dmt checked and the lock down, after a missed guess or an earlier click, the
        ' click only raises blnZjLock and returns.
        If mnuSz_dmt.Checked = True AndAlso blnZjLock = False Then
            blnZjLock = True
            Exit Sub
        End If

        ' Splits the text on full-width semicolons. If the text is Nothing, only the 暂未提供！ status
        ' is shown.
        Dim strHy As String = GetHyzj()

        Dim strar() As String
        Dim arrsee() As Char = {"；"c}
        If strHy <> Nothing Then
            strar = strHy.Split(arrsee)
        Else
            ReDim strar(0)
            strar(0) = "暂未提供！"
            MeNet.mnuText.Text = "暂未提供！"
            Exit Sub
        End If

        ' word.zj starts with a line break and indents each part by four spaces. The semicolon is
        ' put back on every part except the last, which ends with a blank line. word.zjhs is the
        ' index of the last part, so "甲；乙" gives 1.
        word.zj = vbCrLf
        word.zjhs = strar.Length - 1
        Dim i As Int16
        Dim intMax As Integer
        Dim tmp As String


        For i = 0 To word.zjhs
            tmp = strar(i)
            If i < word.zjhs Then
                word.zj = word.zj & "    " & tmp & "；" & vbCrLf

            Else
                word.zj = word.zj & "    " & tmp & vbCrLf & vbCrLf

            End If

            If tmp.Length + 2 > intMax Then

                intMax = tmp.Length + 2

            End If
        Next


        ' In mnuSz_dmt mode nothing is written to RichTextBox1. Only the lock is lowered, and
        ' word.zj is left for other code.
        If mnuSz_dmt.Checked = True Then
            blnZjLock = False
        Else
            Panel_up.Refresh()

            With RichTextBox1
                .Text = ""
                .AppendText(word.zj)
            End With
            RichTextBox1.SelectionLength = Len(word.cm)
            RichTextBox1.SelectionColor = Color.Aqua
            RichTextBox1.SelectionFont = New System.Drawing.Font("宋体", 10.5!, System.Drawing.FontStyle.Bold)

            ' Draws the banner resource into a bitmap the width of the panel and 80 pixels high.
            ' The clone is kept and the originals are disposed. The clone goes on the clipboard,
            ' which replaces the user's clipboard contents, and is then pasted into RichTextBox1
            ' at the caret.
            Dim ObjPaste As New DataObject
            imgArea.bitSave = New Bitmap(Panel_up.Width, 80)
            imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
            imgArea.grpDraw.DrawImage(My.Resources.双马线条, 0, 0, Panel_up.Width, 80)
            Dim bitsss As Bitmap = imgArea.bitSave.Clone()
            imgArea.bitSave.Dispose()
            imgArea.grpDraw.Dispose()
            ObjPaste.SetData(bitsss)
            Clipboard.SetDataObject(ObjPaste, True)

            RichTextBox1.Paste()

        End If

    End Sub

#End Region

End Class
