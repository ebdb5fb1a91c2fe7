' Handles a click on a grid cell and loads that entry for display, along with a few main-menu and
' search-box handlers. The click handler takes the category from the tree selection and reads the
' entry's number, text, reading and meaning into the shared word fields. These come either from a
' cached image\<ID>.tif through GetCmdForXml or from a query on data\hfck.mdb. It then either
' writes the text into RichTextBox1 or prepares the game panel: it resets the drawing state,
' starts a background thread to fetch an image, and picks a particle effect from characters in the
' entry. Progress is reported through ProgressBar1 as a fixed series of values between 1 and 100.
Imports System.Data.OleDb
Imports System.Web
Imports System.IO
Imports System.Threading
Imports System.Collections.ObjectModel
Imports ICSharpCode.SharpZipLib.Zip
Imports ICSharpCode.SharpZipLib.Core
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Management


Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

#Region "控件的时间事件"

    ''' <summary>
    ''' Called with e as Nothing, the handler treats the click as row 0, column 0. The array index
    ''' jj assumes two cells per row, so row 3, column 1 gives jj = 7, and row 0 of arrWmWzJj holds
    ''' that cell's number, text and reading in columns 0 to 2.
    ''' </summary>
    Public Shared Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
        ' In either of these modes, all four drawing locks are raised before any state is touched,
        ' and a collection is forced to release the previous entry's images.
        If blnDmtms = True OrElse CxFs = "娱乐词句竞猜" Then
            blnforeLock = True
            blnTextLock = True
            blnPartLock = True
            blnZjLock = True
            GC.Collect()
        End If
        If (Not MeImg Is Nothing) Then MeImg.Close()
        ' The game window is recreated if it was closed while the multimedia option is still
        ' checked, because later steps read MeGame.Panel1 and MeGame's menu.
        If MeNet.mnuSz_dmt.Checked AndAlso MeGame.IsDisposed = True Then
            MeGame = New FormGame
            MeGame.Show()
        End If


        Dim strCy As String = Nothing
        ' The root level, or no node at all, exits. Level 1 uses its own text and deeper levels use the parent's, so
        ' strCy is always a category name.
        If MeNet.TreeView1.SelectedNode?.Level = 1 Then
            strCy = MeNet.TreeView1.SelectedNode.Text
        ElseIf MeNet.TreeView1.SelectedNode?.Level > 1 Then
            strCy = MeNet.TreeView1.SelectedNode.Parent.Text
        Else
            Exit Sub
        End If
        Dim jj, cmRow, cmCol As Short
        If (Not e Is Nothing) Then
            cmRow = e.RowIndex
            cmCol = e.ColumnIndex
        Else
            cmRow = 0
            cmCol = 0
        End If
        jj = cmRow * 2 + cmCol
        Dim intpy As Integer = 1
        Dim strtemp, strFont As String
        Dim myfont As Font
        ' Membership is a substring test against this list, so any category whose name occurs in
        ' it enters the branch. Only "词语接龙" and "词句竞猜" do work here; the rest exit without loading
        ' anything.
        If InStr("词句配对，词语接龙，词句竞猜,魔鬼对句,词语魔方", strCy) > 0 Then
            word.cm = MeNet.DataGridView1.CurrentCell.Value
            If strCy = "词语接龙" Then
                MeNet.mnuText.Text = word.cm
            ElseIf strCy = "词句竞猜" Then  '诗词填空
                ' blnTextLock stays True while GetCmdForXml refills word, and the text and reading
                ' are cached back into columns 1 and 2 of the same row before GetTpForXml loads
                ' the picture for the code in column 0.
                blnZjLock = False
                MeNet.mnuText.Enabled = True
                MeNet.LabSeek.Enabled = False
                word.ID = MeNet.DataGridView1.CurrentCell.Value
                blnTextLock = True
                Dim strCode As String = arrWmWzJj(jj, 0)
                GetCmdForXml(strCode, intpy)
                arrWmWzJj(jj, 1) = word.cm
                arrWmWzJj(jj, 2) = word.py
                blnTextLock = False
                GetTpForXml(strCode)
            Else
                Exit Sub
            End If
            MeNet.mnuText.Focus()
            MeNet.LabSeek.Enabled = True
            Exit Sub
        End If
        ' From here the normal lookup runs. "英语" skips the directory cleanup and the image saving
        ' and starts at Loop2.
        MeNet.LabelSy.Enabled = False : MeNet.LabelZy.Enabled = False
        MyPlay.URL = "" : word.zj = Nothing
        If CxFs = "英语" Then GoTo Loop2
        MeNet.mnuDele.Enabled = False
        MeNet.LabSeek.Enabled = True
        MeNet.mnuSc.Enabled = True : MeNet.ProgressBar1.Visible = True : MeNet.ProgressBar1.Value = 4
        ' In multimedia mode, every subfolder under image\ has its top-level .xml files deleted
        ' and is then removed.
        If blnDmtms Then
            Dim strDir As String
            For Each strDir In My.Computer.FileSystem.GetDirectories(DirPath & "image\")
                If strDir <> Nothing Then
                    Dim i As Integer
                    Dim col As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(strDir, FileIO.SearchOption.SearchTopLevelOnly, "*.xml")
                    Dim files(col.Count - 1) As String
                    For i = 0 To col.Count - 1
                        IO.File.Delete(col(i))
                    Next
                    IO.Directory.Delete(strDir)
                End If
            Next
        End If
        ' This runs before word.ID is reassigned further down, so it saves the previously shown
        ' entry. That entry is converted with imgToXml only if it has no .tif yet and its
        ' downloaded background file still exists locally; -1 marks that no entry has been shown.
        If blnDmtms AndAlso SeekImgRun = False AndAlso MeNet.mnuSz_dmt.Checked AndAlso MeNet.mnuSz_Save.Checked AndAlso word.ID <> -1 Then
            Dim strFile As String
            strFile = DirPath & "image\" & word.ID.ToString & ".tif"
            If IO.File.Exists(strFile) = False AndAlso IO.File.Exists(backImgBdPath) Then imgToXml()
        End If
Loop2:  SeekImgRun = False : musicFile = Nothing
        word.cm = MeNet.DataGridView1.CurrentCell.Value
        strFont = "宋体" : myfont = New Font(strFont, 12)
        ' The measured text size is only needed for drawing on the game panel, so text mode skips
        ' it.
        If blnDmtms Then word.size = GetWordSize(word.cm, myfont)
        ' An English entry has no number: columns 1 and 2 of arrWmWzJj hold its FJ and CY.
        If CxFs = "英语" Then
            word.py = arrWmWzJj(jj, 1) : word.cy = arrWmWzJj(jj, 2) : intpy = 2
            If Not blnReg Then word.cy = "词意因故未能显示！"
            MeNet.LabSeek.Enabled = True
            GoTo Loop5
        End If
        ' A non-English entry is keyed by the number in column 0, which names both its cached
        ' image\<ID>.tif and its row in the hfck table.
        word.ID = arrWmWzJj(jj, 0)
        MeNet.mnuText.Text = word.ID
        If netLink Then MeNet.LabelWj.Enabled = True Else MeNet.LabelWj.Enabled = False
        MeNet.ProgressBar1.Value = 8
        strtemp = DirPath & "image\" & word.ID & ".tif"
        ' A .zip with the entry's number takes the place of the .tif. An existing .tif is deleted
        ' first so the rename can succeed. Errors are swallowed, so the lookup below works with
        ' whichever file is left.
        Try
            If IO.File.Exists(strtemp) = True Then
                strtemp = DirPath & "image\" & word.ID & ".zip"
                If IO.File.Exists(strtemp) = True Then
                    IO.File.Delete(DirPath & "image\" & word.ID & ".tif")
                    Rename(strtemp, DirPath & "image\" & word.ID & ".tif")
                End If
            Else
                strtemp = DirPath & "image\" & word.ID & ".zip"
                If IO.File.Exists(strtemp) = True Then
                    Rename(strtemp, DirPath & "image\" & word.ID & ".tif")
                End If
            End If
        Catch ex As Exception
        End Try
        strtemp = DirPath & "image\" & word.ID & ".tif"
        MeNet.ProgressBar1.Value = 15
        ' A cached .tif supplies the reading and meaning through GetCmdForXml; without one, the
        ' meaning is read from the database.
        If IO.File.Exists(strtemp) = True Then
            MeNet.mnuDele.Enabled = True
            GetCmdForXml(strtemp, intpy)
        Else
            Dim TbNm, MdbName, sql As String
            TbNm = "hfck" : MdbName = DirPath & "data\hfck.mdb" : sql = Nothing
            sql = "select PY,CY from " & TbNm & " where (ID=" & word.ID & ")"
            ' DataSeek fills MdbTable. Only a result of exactly one row is accepted; no row,
            ' several rows or a failed query all give the meaning "空" with no reading.
            Dim blnSeek As Boolean = ModSub.DataSeek(MdbName, TbNm, sql)
            MeNet.ProgressBar1.Value = 25
            If blnSeek Then
                Dim shrRows As Short = MdbTable.Rows.Count
                If shrRows = 1 Then
                    MdbRow = MdbTable.Rows(0)
                    word.py = MdbRow(0)
                    word.cy = MdbRow(1)
                    word.cy = Replace(word.cy, "。。", "。")
                Else
                    word.cy = "空" : word.py = Nothing
                End If
            Else
                word.cy = "空" : word.py = Nothing
            End If
            ' Line feeds are stripped only when the meaning contains a tab character.
            Dim Int As Integer = InStr(word.cy, vbTab)
            If Int > 0 Then word.cy = Replace(word.cy, vbLf, "")
            ' The meaning is split at each "【" and rebuilt one section per line. Each section ends
            ' in "。" unless it already ends in "。" or "！", and sections without "英译" lose their
            ' spaces. For example, "【释义】甲【出处】乙" splits into "", "释义】甲" and "出处】乙": intpy becomes 3
            ' while two lines are written.
            Dim arrInfo() As String = word.cy.Split(New Char() {"【"})
            word.cy = "" : strtemp = Nothing : intpy = arrInfo.Length
            For Int = 0 To intpy - 1
                If arrInfo(Int) <> "" Then
                    strtemp = "【" & Trim(arrInfo(Int))
                    If Strings.Right(strtemp, 1) <> "。" AndAlso Strings.Right(strtemp, 1) <> "！" Then strtemp = strtemp & "。"
                    If InStr(strtemp, "英译") = 0 Then
                        strtemp = Replace(strtemp, " ", "")
                        strtemp = Replace(strtemp, ".。", ".")
                    End If
                    word.cy = word.cy & strtemp & vbCrLf
                End If
            Next
            ' An unregistered copy shows only a fixed notice, so the reserved height is cut to two
            ' lines.
            If Not blnReg Then word.cy = "词意因故未能显示！" : intpy = 2
        End If
' The reserved height is the line count times 1.5 font heights. Three lines with a font height of
' 16 give 72.
Loop5:  word.cyheight = intpy * myfont.Height * 1.5
        MeNet.ProgressBar1.Value = 35
        ' In text mode, the reading, the entry and its meaning are appended in turn. Each one
        ' takes the colour and font set just before it, and then the game-panel setup is skipped.
        If MeNet.mnuSz_dmt.Checked = False OrElse CxFs = "英语" Then
            MeNet.ProgressBar1.Value = 50
            MeNet.RichTextBox1.ReadOnly = False
            MeNet.RichTextBox1.Text = ""
            MeNet.RichTextBox1.SelectionLength = Len(word.py)
            MeNet.RichTextBox1.SelectionStart = 1
            MeNet.RichTextBox1.SelectionColor = Color.Aqua
            MeNet.RichTextBox1.SelectionFont = New Font("Times New Roman", 12)
            MeNet.RichTextBox1.AppendText(word.py & vbCrLf)
            MeNet.RichTextBox1.SelectionColor = Color.Yellow
            MeNet.RichTextBox1.SelectionFont = New Font("宋体", 12)
            MeNet.RichTextBox1.AppendText(word.cm & vbCrLf)
            MeNet.ProgressBar1.Value = 80
            MeNet.RichTextBox1.SelectionColor = Color.White
            MeNet.RichTextBox1.SelectionFont = New Font("宋体", 11)
            MeNet.RichTextBox1.AppendText(word.cy)
            MeNet.LabelZj.Enabled = True
            GoTo Loop1
        End If

        '****************生成图片进行时***********************
        MeNet.mnuCqbj.Enabled = True : If netLink = False Then MeNet.ProgressBar1.Visible = False
        backMoveWay = "原地不动" : Bjdhzs = 1 : foreImgWebPath = Nothing : Qjdhzs = 0
        fx = MeGame.Panel1.Width / 2 : fy = MeGame.Panel1.Height / 2 : fw = 100 : fh = 70
        foreMoveWay = "原地不动" : blnTextLock = False : collDownUrl.Clear()
        shrMjNo = 0 : foreCtrl = Nothing
        ' Leftover downloads in tempImg are removed, and any file that can't be deleted is left in
        ' place.
        For Each strtemp In My.Computer.FileSystem.GetFiles(DirPath & "tempImg")
            Try : IO.File.Delete(strtemp)
            Catch ex As Exception
            End Try
        Next
        If MeGame.WindowState = FormWindowState.Minimized Then MeGame.WindowState = FormWindowState.Normal
        Dim PcW, PcH As Single
        ' partName holds "粒子" until an effect is chosen; the keyword selection at Loop1323 runs
        ' only while it still has that value.
        PcW = MeGame.Panel1.Width : PcH = MeGame.Panel1.Height : partName = "粒子"
        blnBackLock = True : blnforeLock = True : blnPartLock = True
        strtemp = DirPath & "image\" & word.ID & ".tif"
        MeNet.ProgressBar1.Value = 40
        ' A cached .tif supplies the saved picture layout. Otherwise a picture is looked up and
        ' downloaded.
        If IO.File.Exists(strtemp) = True Then
            GetTpForXml(strtemp)
            MeNet.ProgressBar1.Value = 80
        Else
            backImgWebPath = Nothing
            If MeNet.mnuSz_Bzyx.Checked = False Then GoTo Loop1243 '不执行下载图片
            ' The lookup key is the entry up to its first "，" when that comma isn't the first
            ' character. BinarySearch only finds it if imgGjcList is sorted, and imgPathList must
            ' stay index-aligned with it.
            Dim strCm As String = word.cm, IntLen As Integer
            IntLen = InStr(word.cm, "，")
            If IntLen > 1 Then strCm = Mid(word.cm, 1, IntLen - 1)
            Dim IntNo As Integer = imgGjcList.BinarySearch(strCm)
            If IntNo >= 0 Then
                Dim strPath As String
                strPath = imgPathList(IntNo)
                Dim arrInfo() As String = strPath.Split(",")
                Dim intLine As Integer = arrInfo.Length, strImgPath As String = Nothing
                If intLine = 1 Then
                    strImgPath = strPath
                Else
                    Dim intI As Integer
                    ' CInt rounds Rnd() * (n - 1) to the nearest whole number, so the first and
                    ' last paths are picked half as often as the others. With three paths, index 1
                    ' comes up about half the time.
                    Randomize() : intI = CInt(Rnd() * (intLine - 1))  '产生随机数
                    strImgPath = arrInfo(intI)
                End If
                ' The character at position 37 of the path decides whether it is loaded as a
                ' background or a foreground. The local copy keeps the path's last four characters
                ' as its extension, and a foreground is also prefixed "fore".
                If Mid(strImgPath, 37, 1) = "B" Then
                    backImgWebPath = strImgPath
                    backImgBdPath = DirPath & "tempImg\" & word.ID & Strings.Right(strImgPath, 4)
                    foreImgWebPath = Nothing : foreImgBdPath = Nothing
                Else
                    ' Foreground pictures are used only when mnuZdqj is checked; otherwise the
                    ' network search below takes over.
                    If Not MeNet.mnuZdqj.Checked Then GoTo Loop1243
                    foreImgWebPath = strImgPath
                    foreImgBdPath = DirPath & "tempImg\fore" & word.ID & Strings.Right(strImgPath, 4)
                    backImgWebPath = Nothing : backImgBdPath = Nothing
                End If
                MeNet.ProgressBar1.Value = 80
                If strImgPath = Nothing Then GoTo Loop1323
                ' SeekImgRun is raised before the download thread starts and is cleared on the
                ' next click. A background hit ends the search; after a foreground hit, a network
                ' background search also runs when netLink is set.
                SeekImgRun = True
                Dim thread1 As Thread
                thread1 = New Thread(AddressOf GetImgForUrl)
                thread1.Start()
                MeNet.ProgressBar1.Value = 90
                If backImgWebPath <> Nothing Then GoTo Loop1323
            End If
Loop1243:
            ' With no network, the background is taken from sjbackImg instead of being searched
            ' for.
            If netLink = True Then
                MeNet.ProgressBar1.Visible = True : MeNet.ProgressBar1.Value = 1
                SeekImgRun = True
                Dim thread1 As Thread
                thread1 = New Thread(AddressOf SeekImage)
                thread1.Start()
            Else
                backImg = sjbackImg
            End If
            MeNet.ProgressBar1.Value = 90
        End If
Loop1323:
        ' The character sets are tested in a fixed order and the first match wins. "风雨" contains
        ' 雨, so it gets rain even though 风 belongs to the leaf set, and an entry with no listed
        ' character gets no effect.
        If partName = "粒子" Then
            If MeNet.mnuZdlz.Checked = True Then
                Dim rain() As Char = New Char() {"雨", "苦", "悲", "泪", "忧", "水", "哭"}
                Dim leaf() As Char = New Char() {"叶", "风", "飘", "吹", "思", "秋", "树"}
                Dim snow() As Char = New Char() {"雪", "寒", "冷", "冰", "霜", "冻", "死"}
                Dim flower() As Char = New Char() {"花", "喜", "恋", "春", "笑", "瑰", "蕾"}
                Dim lover() As Char = New Char() {"心", "爱", "飞", "希", "情"}
                Dim fire() As Char = New Char() {"星", "火", "光"}
                Dim hxball() As Char = New Char() {"走", "奔", "跑", "行"}
                Dim ball() As Char = New Char() {"梦", "影", "幻", "消"}
                blnPartLock = True
                ' The particle array is reset and blnPartLock held True while the chosen Get…Arr
                ' routine fills it.
                ReDim arrPartImg(0)
                If word.cm.IndexOfAny(rain) >= 0 Then
                    partName = "rain"
                    GetRainArr(PcW, PcH)
                ElseIf word.cm.IndexOfAny(leaf) >= 0 Then
                    partName = "leaf"
                    GetLeafArr(PcW, PcH)
                ElseIf word.cm.IndexOfAny(snow) >= 0 Then
                    partName = "snow"
                    GetSnowArr(PcW, PcH)
                ElseIf word.cm.IndexOfAny(flower) >= 0 Then
                    partName = "flower"
                    GetFlowerArr(PcW, PcH, 0)
                ElseIf word.cm.IndexOfAny(lover) >= 0 Then
                    partName = "lover"
                    GetHeartArr(PcW, PcH)
                ElseIf word.cm.IndexOfAny(fire) >= 0 Then
                    partName = "fire"
                    GetFireArr(PcW, PcH)
                ElseIf word.cm.IndexOfAny(hxball) >= 0 Then
                    partName = "hxball"
                    GetHxBallArr(PcW, PcH)
                ElseIf word.cm.IndexOfAny(ball) >= 0 Then
                    partName = "ball"
                    GetBallArr(PcW, PcH)
                End If
                blnPartLock = False
            End If
        End If
        ' Only the image path reaches this line, so the rnuBjzm menu on MeGame is enabled only
        ' after a panel setup.
        MeGame.rnuBjzm.Enabled = True
Loop1:  MeNet.ProgressBar1.Value = 100
Loop3:  MeNet.LabelZj.Enabled = True : MeNet.LabelJy.Enabled = True : MeNet.LabelFy.Enabled = True
Loop4:  MeNet.ProgressBar1.Visible = False
End Sub

    Private Sub mnuAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAbout.Click
        ' A FormMain window is opened with the about-box title.
        Dim MeForm As New FormMain
        MeForm.Text = "关于清词丽句"
        MeForm.Show()
    End Sub

    Private Sub mnuReg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReg.Click
        ' Status texts end in "!" or "！" so the search box shows them in red and ignores Enter on
        ' them.
        If blnReg Then mnuText.Text = "已注册!" : Exit Sub
        ' The value read from the config file is converted to Boolean for the comparison. A value
        ' that can't be converted throws, and the Catch reports a config read error.
        Dim intNo As String = ReadXml(DirPath & "data\config.xml", "用户注册", "title")
        Try
            ' A stored False shows the registration steps and then opens FormMain with the
            ' registration title.
            If intNo = False Then
                Dim strText As String = "注册事项：" & vbCrLf
                strText = strText & "1.先在此处登记注册；" & vbCrLf
                strText = strText & "2.再通过链接查看[注册方法]并交费；" & vbCrLf
                strText = strText & "3.交费完毕后把你的机器码发送到作者邮箱；" & vbCrLf
                strText = strText & "4.作者邮箱地址：author@mail.example" & vbCrLf
                strText = strText & "5.经作者验证后注册即可生效。" & vbCrLf
                strText = strText & "6.也可QQ联系即时预开通注册。" & vbCrLf
                strText = strText & "QQ联系：123456789"
                MsgBox(strText, MsgBoxStyle.Information, "友情提示")
                Dim MeForm As New FormMain
                MeForm.Text = "用户注册"
                MeForm.Show()
            Else
                mnuText.Text = "你可能已注册！"
            End If
        Catch ex As Exception
            mnuText.Text = "读配置文件出错！"
        End Try
    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        ' End stops the whole process right after the form closes, including any image download or
        ' search thread still running.
        Close()
        End
    End Sub

    Private Sub mnuText_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuText.GotFocus
        mnuText.SelectAll()
    End Sub

    Private Sub mnuText_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles mnuText.KeyUp
        ' Enter starts a search through LabSeek_Click only when the box holds non-blank text that
        ' isn't a status message ending in "!" or "！".
        Dim strCy As String = Strings.Right(Trim(mnuText.Text), 1) : If strCy = "！" OrElse strCy = "!" Then Exit Sub
        If e.KeyCode = Keys.Enter Then
            Dim strtemp As String = UCase(Trim(mnuText.Text))
            If strtemp <> "" Then LabSeek_Click(sender, e)
        End If
    End Sub

    Private Sub mnuText_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuText.TextChanged
        ' The colour rule applies only once blnStart is set, so text written during startup keeps
        ' its colour.
        If blnStart Then
            Select Case Strings.Right(Trim(mnuText.Text), 1)
                Case "！", "!"
                    mnuText.ForeColor = Color.Red
                Case Else
                    mnuText.ForeColor = Color.Black
            End Select
        End If
    End Sub

#End Region

End Class
