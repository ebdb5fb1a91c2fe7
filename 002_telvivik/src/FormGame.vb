' Runs the word games shown beside the main form MeNet, chiefly 词句配对, plus a frame loop that
' animates backgrounds, particles and the 词语魔方 board. A group starts in ButtonNew_Click, where
' GetGroupMj fills the shared arrMj with ten split sentences and their IDs and stores a slot order
' in arrWz. ButtonStart_Click, ButtonNext_Click and ButtonNon_Click then step shrMjNo through the
' ten pairs. Each pair starts a ShowCjpd thread whose star countdown costs half a point through
' JGf if it runs out, while SelectRight draws the revealed answer into imgArea and pictureTextImg.
' ShowDdt composes every frame into the off-screen bitmap hb and copies it to Panel1 every 40 ms
' until the multimedia flag drops; worker threads and the UI share blnCjpd, SeekImgRun, backImg,
' backImg0 and word, and those flags are the stop signals the loops poll.
Imports Microsoft.Win32
Imports Microsoft.Win32.Registry
Imports System.Threading
Imports System.Data.OleDb
Imports System.Media
Imports System.IO
Imports System.Net
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports WMPLib

Public Class FormGame
    ''' <summary>
    ''' Negated in rnuJlzm_Click to choose which part of pictureTextImg lands at the wallpaper's
    ''' top-left corner.
    ''' </summary>
    Private offset As Point
    Private MousePressPoint As Point
    ''' <summary>
    ''' Panel1 surface that MyReDraw creates on first use and keeps; the closing handlers dispose
    ''' it.
    ''' </summary>
    Private Gr As Graphics

    ''' <summary>
    ''' Shared picture that MyReDraw copies to the panel; while it is Nothing MyReDraw returns at
    ''' once.
    ''' </summary>
    Public Shared srcBitmap As Bitmap
    ''' <summary>
    ''' Memory DC holding HBitmapSrc; MyReDraw rebuilds both when blnDrawCyWc is set, and the
    ''' closing handlers delete them.
    ''' </summary>
    Private srcHDC As IntPtr
    ''' <summary>
    ''' Panel DC borrowed from Gr for a single BitBlt and handed back straight after it.
    ''' </summary>
    Private desHDC As IntPtr
    Private HBitmapSrc As IntPtr

    ''' <summary>
    ''' Cached Panel1 size; ShowDdt sizes hb and zb from these, and Panel1_SizeChanged updates them
    ''' only while FormNet.blnStart is set.
    ''' </summary>
    Private w As Integer, h As Integer
    Private x As Integer, y As Integer
    ''' <summary>
    ''' ycshsj is the pause in milliseconds between two star steps of the ShowCjpd countdown, so it
    ''' sets how fast a pair times out.
    ''' </summary>
    Private mX As Integer, ycshsj As Integer
    ''' <summary>
    ''' Run flag of the countdown thread: ShowCjpd loops only while it is True, so clearing it ends
    ''' the countdown at its next step.
    ''' </summary>
    Public Shared blnCjpd As Boolean
    Dim clickJs As Short
    Dim strUpText As String
    ''' <summary>
    ''' Full label texts including their three-character prefixes 级别： and 积分：; JGf rewrites them,
    ''' possibly off the UI thread, and WritJgf or the caller copies them to the labels.
    ''' </summary>
    Dim yxjb As String, yxjf As String
    Public Shared StartTime As Date   '成语魔方开始时间
    Public Shared cymfBqs As Integer  '成语魔方步数
    ''' <summary>
    ''' Side in pixels of one 词语魔方 cell; ShowDdt sizes the board frame from 4 * mfR.
    ''' </summary>
    Private mfR As Short = 50
    Public Shared shrMjNo As Integer
    ''' <summary>
    ''' Per-slot screen x and y in columns 0 and 1, and in column 2 the order GetSjs returns for
    ''' that slot; ShowCjpd takes its circle radius from arrWz(0, 0).
    ''' </summary>
    Dim arrWz(9, 2) As Short
    ''' <summary>
    ''' Side of the black disc SelectErr paints over a slot.
    ''' </summary>
    Const BC As Short = 50
    Private Structure partStruc    '粒子旋进
        Public x As Single, y As Single
        Public vx As Single, vy As Single
        Public dltL As Single, dltR As Single
        Public img As Bitmap
        Public name As String
    End Structure

    Private Delegate Sub GetPlayTime()
    Private Delegate Sub WritYxjb() '在窗体显示级别及积分
    Private Structure szJg
        Public infor(,) As String
    End Structure

    ''' <summary>
    ''' In 词句配对, column 0 holds the first clause and column 1 the second, both passed through
    ''' DcJmJmZf with mode 2 and MyMm, and column 2 the record ID; GetGroupCmCy puts the converted
    ''' word in column 0 and the ID in column 1.
    ''' </summary>
    Public Shared arrMj(9, 2) As String    '序号，1-10，最后一个时间
    ''' <summary>
    ''' Score lines added by ShowDdt, one per solved 魔方, and listed down its left panel.
    ''' </summary>
    Public Shared arrCymfCj As New ArrayList  '成语魔方成绩


    Dim centerPoint As Point
    ''' <summary>
    ''' Step index of the countdown star; it fixes the star's angle and is reset to 0 only when the
    ''' countdown runs out.
    ''' </summary>
    Dim jdjs As Single
    ''' <summary>
    ''' Generation counter that lets a newer ShowCjpd thread retire older ones.
    ''' </summary>
    Dim cjpdRound As Integer
    Const SKSJ As Short = 10000
    ''' <summary>
    ''' Size of the area TextBox11_TextChanged tiles with the background before 词语接龙 redraws.
    ''' </summary>
    Const HBW As Short = 2000, HBH As Short = 2000
    ''' <summary>
    ''' blnDrawCyWc asks MyReDraw to rebuild its source DC from srcBitmap; blnJlcj keeps ShowDdt
    ''' from recording a 魔方 score more than once.
    ''' </summary>
    Private blnDrawCyWc As Boolean, blnJlcj As Boolean
    Private startSj As Integer     　'ａｍｆｌｙ开始飞的时间
    Private curDqsj As Integer     ' 当前系统时间
    ''' <summary>
    ''' Set by SelectRight to the rectangle the answer text was laid out in.
    ''' </summary>
    Private wordRec As Rectangle   '当前ａｍｆｌｙ中接词的位置
    ''' <summary>
    ''' MouseUp copies dx and dy into xi and yi; ButtonNext_Click zeroes dx and dy for each new
    ''' pair.
    ''' </summary>
    Private x0, xi, y0, yi, dx, dy As Integer    '鼠标位置
    Private arrPart() As partStruc '粒子群
    ''' <summary>
    ''' Raised by Panel1_SizeChanged and cleared by ShowDdt once it has rebuilt its buffers at the
    ''' new size.
    ''' </summary>
    Private sizeChange As Boolean        '窗体大小变化
    Private intOutWay As Integer

    Private currentContext As BufferedGraphicsContext  '建立它的上下文当前应用程
    Private myBuffer As BufferedGraphics               '设置图形，将该图形呈现到缓冲区上
    Private displayObj As Object                       '呈现BufferedGraphics的对象。

    ''' <summary>
    ''' Panel1's press and move handlers are wired in code after InitializeComponent, so they are
    ''' live before Load runs.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler Panel1.MouseDown, AddressOf Panel1_MouseDown
        AddHandler Panel1.MouseMove, AddressOf Panel1_MouseMove
    End Sub

    ''' <summary>
    ''' Docks the form to the right of MeNet with the same top and height and four fifths of the
    ''' remaining screen width; e.g. SW 1920 and MeNet 400 wide give 4 * 1520 / 5 = 1216. Level and
    ''' score are then read from config.xml.
    ''' </summary>
    Private Sub FormGame_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        With Me
            .ContextMenuStrip1.Enabled = True
            .rnuJlzm.Enabled = False
            .Width = 4 * (SW - MeNet.Width) / 5
            .Height = MeNet.Height
            'Mono 在 Load 之后才按 StartPosition 居中，会覆盖这里设的位置
            .StartPosition = FormStartPosition.Manual
            .Location = New Point(MeNet.Left + MeNet.Width, MeNet.Top)
        End With
        w = Panel1.Width
        h = Panel1.Height
        '词句配对的级别和积分
        LabelJb.Text = "级别：" & ReadXml(DirPath & "data\config.xml", "游戏级别", "title")
        LabelJf.Text = "积分：" & ReadXml(DirPath & "data\config.xml", "游戏积分", "title")
        ' The label texts are kept with their prefixes, which JGf strips with Mid(..., 4) before
        ' parsing the number.
        yxjb = LabelJb.Text : yxjf = LabelJf.Text
    End Sub

    ''' <summary>
    ''' Runs on every close: stops image seeking and the countdown, switches MeNet back to its text
    ''' view and writes the multimedia setting as False to config.xml. ForeGame_Closing handles the
    ''' same event.
    ''' </summary>
    Friend Sub FormGame_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim blnOk As Boolean
        SeekImgRun = False
        blnCjpd = False
        blnDmtms = False
        pictureTextImg = Nothing
        MeNet.mnuFile.Enabled = True
        MeNet.RadYk.Enabled = True
        MeNet.mnuText.Text = "文本模式！"
        MeNet.RichTextBox1.Visible = True
        MeNet.WebBrowser1.Height = MeNet.Height - MeNet.Panel_up.Height - MeNet.LabelFgt.Height - MeNet.MenuStrip1.Height - 40
        MeNet.mnuSz_dmt.Checked = False
        blnOk = ModifyXml(DirPath & "data\config.xml", "是否多媒体", "title", "False")

        ' InStr is above 0 when the title occurs inside the list, e.g. 词句配对 is found at position
        ' 6; those game titles also release the bitmap and the GDI handles.
        If InStr("词语接龙，词句配对，词句竞猜，词语魔方", Me.Text) > 0 Then
            MeNet.mnuText.Enabled = False
            MeNet.LabSeek.Enabled = False
            MeNet.mnuFile.Enabled = True
            ClearDataGrid()
            If Not IsNothing(srcBitmap) Then srcBitmap.Dispose()
            ' Handles still at IntPtr.Zero were never created and are skipped.
            If Not srcHDC.Equals(IntPtr.Zero) Then DeleteDC(srcHDC)
            If Not desHDC.Equals(IntPtr.Zero) Then DeleteDC(desHDC)
            If Not HBitmapSrc.Equals(IntPtr.Zero) Then DeleteObject(HBitmapSrc)
            If Not IsNothing(Gr) Then Gr.Dispose()
            GC.Collect()
        Else
            ' Other titles only restore MeNet's upper panel and menu items.
            MeNet.mnuSz_dmt.Checked = False
            MeNet.mnuCqbj.Enabled = False
            MeNet.Panel_up.Visible = True
        End If
    End Sub

    Private Sub Panel1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.MouseLeave

    End Sub

    ''' <summary>
    ''' Updates only once FormNet.blnStart is set; sizeChange tells the running ShowDdt loop to
    ''' recreate its graphics and bitmaps at the new size.
    ''' </summary>
    Private Sub Panel1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.SizeChanged
        If FormNet.blnStart Then
            w = Panel1.Width
            h = Panel1.Height
            sizeChange = True
        End If
    End Sub

    Private Sub GetSongTime()

    End Sub

    ''' <summary>
    ''' Runs on the UI thread through Invoke from ShowCjpd; Next is offered exactly when New is not,
    ''' so on the last pair only New stays available.
    ''' </summary>
    Private Sub WritJgf()
        LabelJb.Text = yxjb
        LabelJf.Text = yxjf
        ButtonNext.Enabled = Not ButtonNew.Enabled
    End Sub

    ''' <summary>
    ''' Toggles by button caption: 关闭 stops the worker loops, while 开始 sets up the first pair of
    ''' 词句配对 and starts its countdown.
    ''' </summary>
    Private Sub ButtonStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStart.Click
        ' Every start begins at pair 0; backImg0 is the picture drawn under answers, falling back
        ' to sjbackImg when no fetched picture exists.
        shrMjNo = 0
        If backImg IsNot Nothing Then
            backImg0 = backImg
        Else
            backImg0 = sjbackImg
        End If

        LabelXh.Text = 1

        ' Clearing SeekImgRun and blnCjpd lets the image thread and the countdown thread stop
        ' themselves at their next check.
        If ButtonStart.Text = "关闭" Then
            SeekImgRun = False
            blnCjpd = False
            Panel1.Refresh()
            Panel3.Visible = False
            MeNet.TreeView1.Enabled = True
        ElseIf ButtonStart.Text = "开始" Then
            ButtonStart.Text = "关闭"
            ' Only 词句配对 has set-up here; for other nodes just the buttons change.
            Select Case MeNet.TreeView1.SelectedNode.Text
                Case "词句配对"
                    ' Fresh panel-sized canvas for this round's drawing.
                    imgArea.bitSave = New Bitmap(Panel1.Width, Panel1.Height)
                    imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
                    MeNet.ProgressBar1.Maximum = 100
                    clickJs = 0
                    DrawStartImg()
                    ' With pictures on, the picture for the next pair (index shrMjNo + 1, so 1 on
                    ' a start) is fetched on a SeekImage thread and Next stays off meanwhile;
                    ' without, the plain sjbackImg is used and Next is free at once.
                    If CheckBox1.Checked Then
                        word.cm = arrMj(shrMjNo + 1, 0)
                        word.ID = arrMj(shrMjNo + 1, 2)
                        SeekImgRun = True
                        Application.DoEvents()         '此语句对图片获取很关键
                        Dim t As New Thread(AddressOf SeekImage)
                        t.Start()
                        ButtonNext.Enabled = False
                    Else
                        ButtonNext.Enabled = True
                        backImg = sjbackImg
                    End If
                    ' Must be True before the thread starts, since ShowCjpd tests it before its
                    ' first step.
                    blnCjpd = True
                    Dim thShowTs As New Thread(AddressOf ShowCjpd)
                    thShowTs.Start()
                    If Not CheckBox1.Checked Then ButtonNext.Enabled = True
            End Select
            ButtonNon.Enabled = True
            ButtonNew.Enabled = False
            SetProcessWorkingSetSize()
        End If
    End Sub

    ''' <summary>
    ''' The late-bound sender.text is ButtonStart's caption; returning to 开始 clears and disables
    ''' MeNet's status item, which ButtonNew_Click relies on when it sets the caption back.
    ''' </summary>
    Private Sub ButtonStart_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStart.TextChanged
        If sender.text = "开始" Then
            MeNet.mnuText.Text = ""
            MeNet.mnuText.Enabled = False
        End If
    End Sub

    '目前cmWay可以是四字词，五字词，六字词，七字词，任意词
    Public Sub GetGroupCmCy(ByVal cmWay As String)
        ' Fills arrMj rows 0 to 9 with random words of the chosen length from the hzck table; the
        ' query keeps only rows whose CM has no full-width comma, e.g. 四字词 asks for len(CM)=4. A
        ' failed query ends the application with End, and an empty result leaves arrMj as it was.
        Dim blnOk As Boolean, conn As String, condition As String, tName As String
        tName = "hzck"
        conn = DirPath & "data\" & tName & ".mdb"
        Dim mfDelim As String = "，"
        condition = Nothing
        Select Case cmWay
            Case "四字词"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) = 0 and len(CM)=4 )"
            Case "五字词"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) = 0 and len(CM)=5 )"
            Case "六字词"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) = 0 and len(CM)=6 )"
            Case "七字词"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) = 0 and len(CM)=7 )"
            Case "任意词"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' )=0 and len(CM) >=3 )"
        End Select
        blnOk = ModSub.DataSeek(conn, tName, condition)
        If Not blnOk Then
            MsgBox("数据库损坏，请重新启动或安装！", vbOKOnly + vbInformation, "友情提示")
            End
        End If
        Dim rCount As Short = MdbTable.Rows.Count
        If rCount = 0 Then
            MsgBox("没有查到任何数据！", vbOKOnly + vbInformation, "友情提示")
            Exit Sub
        End If
        Randomize()
        For i As Integer = 0 To 9
            ' The index runs from 0 to rCount - 2, e.g. 100 rows give 0 to 98, and the same row
            ' can be picked more than once.
            Dim jl As Integer = Int(Rnd() * (rCount - 1))
            MdbRow = MdbTable.Rows(jl)
            word.cm = MdbRow(0)
            arrMj(i, 0) = DcJmJmZf(word.cm, 2, MyMm)
            arrMj(i, 1) = MdbRow(1)
        Next
    End Sub
    ''' <summary>
    ''' Shared, so it works through the MeGame instance: it reads MeGame.ComboBox1 and writes
    ''' MeGame's arrWz. Lengths count the comma, e.g. 八字句 asks for len(CM)=9, eight characters plus
    ''' one comma, and 任意句 for 9 or more.
    ''' </summary>
    Public Shared Sub GetGroupMj() '得到词句配对的一组数据
        Dim Sjs As Short(), blnOk As Boolean
        Dim conn As String, condition As String, tName As String
        tName = "hzck"
        conn = DirPath & "data\" & tName & ".mdb"
        Dim mfDelim As String = "，"
        condition = Nothing
        Select Case MeGame.ComboBox1.Text
            Case "八字句"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) > 0 and len(CM)=9 )"
            Case "10字句"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) > 0 and len(CM)=11 )"
            Case "14字句"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) > 0 and len(CM)=15 )"
            Case "任意句"
                condition = "select CM,ID from " & tName & " where(instr(CM,'" & mfDelim & "' ) > 0 and len(CM)>=9 )"
        End Select
        ' The progress bar goes to 30 after the query, rises by 6 per pair while still below 90,
        ' and is set to 90 at the end.
        blnOk = ModSub.DataSeek(conn, tName, condition)
        MeNet.ProgressBar1.Value = 30
        If Not blnOk Then
            MsgBox("数据库损坏，请重新启动或安装！", vbOKOnly + vbInformation, "友情提示")
            End
        End If
        Dim rCount As Short = MdbTable.Rows.Count
        If rCount = 0 Then
            MsgBox("没有查到任何数据！", vbOKOnly + vbInformation, "友情提示")
        Else
            Dim arrCl As New Collection, sjjl As Integer
            Dim prevFourChar As String
            Randomize()
            For i As Integer = 0 To 9
                Dim nd As Boolean = True
                ' Draws again until the second clause starts with a character not yet used in this
                ' group; arrCl is keyed by that first character, so no two right-hand clauses in a
                ' group open alike.
                Do While nd  '避免左侧和所选重复
                    sjjl = Int(Rnd() * (rCount - 1))
                    MdbRow = MdbTable.Rows(sjjl)
                    word.cm = MdbRow(0)
                    ' The split is at the first full-width comma, or at an ASCII comma when there
                    ' is none; a row with neither stops the fill with arrMj only partly renewed.
                    Dim strArr As Short = InStr(word.cm, mfDelim)
                    If strArr = 0 Then strArr = InStr(word.cm, ",")
                    If strArr = 0 Then
                        MsgBox("出现意外错误，请重来！", vbOKOnly + vbInformation, "友情提示")
                        MeNet.ProgressBar1.Visible = False
                        Exit Sub
                    End If
                    ' A row "xxxx，yyyy" gives txt0 "xxxx" and txt "yyyy", which become columns 0
                    ' and 1.
                    Dim txt0 As String = Mid(word.cm, 1, strArr - 1)
                    Dim txt As String = Mid(word.cm, strArr + 1)
                    prevFourChar = Mid(txt, 1, 1)
                    If Not arrCl.Contains(prevFourChar) Then
                        arrCl.Add(prevFourChar, prevFourChar)
                        arrMj(i, 0) = DcJmJmZf(txt0, 2, MyMm)
                        arrMj(i, 1) = DcJmJmZf(txt, 2, MyMm)
                        arrMj(i, 2) = MdbRow(1)
                        nd = False
                    End If
                Loop
                If MeNet.ProgressBar1.Value < 90 Then MeNet.ProgressBar1.Value += 6
            Next
            arrCl.Clear()
        End If
        ' GetSjs fills Sjs for indices 0 to 9, and each value becomes that slot's order in arrWz
        ' column 2.
        Dim bln As Boolean = GetSjs(0, 9, Sjs) '将上面还原并打乱
        For i As Integer = 0 To 9
            MeGame.arrWz(i, 2) = Sjs(i)
        Next
        MeNet.ProgressBar1.Value = 90

    End Sub
    ''' <summary>
    ''' Also handles Me.Closing; for 词句配对 it releases the bitmap and GDI handles in the same way
    ''' FormGame_Closing does for that title.
    ''' </summary>
    Friend Sub ForeGame_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.Text = "词句配对" Then
            If Not IsNothing(srcBitmap) Then srcBitmap.Dispose()
            If Not srcHDC.Equals(IntPtr.Zero) Then DeleteDC(srcHDC)
            If Not desHDC.Equals(IntPtr.Zero) Then DeleteDC(desHDC)
            If Not HBitmapSrc.Equals(IntPtr.Zero) Then DeleteObject(HBitmapSrc)
            If Not IsNothing(Gr) Then Gr.Dispose()
            GC.Collect()
        End If
    End Sub

    ''' <summary>
    ''' Adds shrFs to the score held in yxjf and picks the level text for the new total; nothing is
    ''' shown until a caller copies both strings to the labels. E.g. 积分：20 with -0.5 gives 19.5,
    ''' level 幼儿园, and a total of 45 gives 初中生.
    ''' </summary>
    Private Sub JGf(ByVal shrFs As Single)
        Dim lngYsz As Single, lngynf As Single
        ' Mid(yxjf, 4) drops the three-character prefix, leaving only the number.
        Dim jf As String = Mid(yxjf, 4)
        Select Case Mid(jf, 1, 1)
            Case "-1"
                lngYsz = -CSng(Mid(jf, 2))
            ' CSng parses the whole text, including a leading minus sign as in -0.5.
            Case Else
                lngYsz = CSng(jf)
        End Select
        lngynf = lngYsz + shrFs
        yxjf = "积分：" & CStr(Math.Round(lngynf, 2))
        ' Ranges are tested top-down and the first match wins; totals below 0 also map to 幼儿园.
        Select Case lngynf
            Case 0 To 20
                yxjb = "级别：幼儿园"
            Case 20.1 To 40
                yxjb = "级别：小学生"
            Case 40.1 To 50
                yxjb = "级别：初中生"
            Case 70.1 To 90
                yxjb = "级别：高中生"
            Case 90.1 To 110
                yxjb = "级别：硕士"
            Case Is > 110.1
                yxjb = "级别：博士"
            Case Is < 0
                yxjb = "级别：幼儿园"
        End Select
    End Sub

    ''' <summary>
    ''' Reveals the current pair: joins arrMj(shrMjNo) into first，second。, lays it out with
    ''' WordToLine, draws it over backImg0 in 40-point 隶书 through DrawWordImg, scales that to Panel1
    ''' and paints it. The result stays in imgArea.bitSave and is cloned into pictureTextImg for the
    ''' wallpaper commands.
    ''' </summary>
    Private Sub SelectRight(ByVal xx0 As Short, ByVal yy0 As Short, ByVal blnFs As Boolean)
        If backImg0 Is Nothing Then
            backImg0 = sjbackImg
        End If
        Dim x0 As Integer = 40
        Dim fnt As Font = New Font("隶书", x0)
        Dim nr As Rectangle
        Dim g As Graphics
        Dim h As Short, w As Short
        Dim fs As StringFormat
        '----------------
        Dim fLines As Short = 0, fWords As Short = 0
        Dim txt As String = arrMj(shrMjNo, 0) & "，" & arrMj(shrMjNo, 1) & "。"
        ' With both halves empty the text is just the two punctuation marks, so nothing is drawn.
        If txt.Length < 3 Then Exit Sub
        txt = WordToLine(txt, fLines, fWords)
        ' The box is one 中 width per line counted in fLines and one height per fWords; e.g. a 50
        ' by 55 glyph with 2 and 9 gives 100 by 495.
        Dim onFontSize As SizeF = GetWordSize("中", fnt)

        w = onFontSize.Width * fLines
        h = onFontSize.Height * fWords

        nr = New Rectangle(xx0, yy0, w, h)
        fs = New StringFormat
        fs.Alignment = StringAlignment.Center
        fs.LineAlignment = StringAlignment.Center
        imgArea.bitSave = New Bitmap(w, h)
        imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
        Dim srcRect1 As New Rectangle(0, 0, w, h)
        Dim destRect1 As New Rectangle(xx0, yy0, w, h)
        imgArea.grpDraw.DrawImage(backImg0, srcRect1, destRect1, GraphicsUnit.Pixel)
        Dim TextImg As Bitmap = imgArea.bitSave.Clone    '原背景图在鼠标划过时抖动
        w = backImg0.Width
        h = backImg0.Height
        Dim drawImg As New Bitmap(w, h)
        ' The text is drawn from x 10 whatever x the caller centred; nr keeps the caller's x.
        xx0 = 10
        drawImg = DrawWordImg(backImg0, txt, fnt, (New Point(xx0, yy0)), blnFs)
        '-------------
        w = Panel1.Width
        h = Panel1.Height
        imgArea.bitSave = New Bitmap(w, h)
        imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
        imgArea.grpDraw.DrawImage(drawImg, 0, 0, w, h)
        g = Panel1.CreateGraphics
        g.DrawImage(imgArea.bitSave, 0, 0, w, h)
        '----------------
        wordRec = nr
        ' Setting TextBox11 raises TextBox11_TextChanged, which returns early for 词句配对.
        pictureTextImg = imgArea.bitSave.Clone
        TextBox11.Text = txt
        ' After the tenth pair (index 9) only New is offered.
        If shrMjNo >= 9 Then
            ButtonNext.Enabled = False
            ButtonNew.Enabled = True
        End If
        rnuBjzm.Enabled = True
        MeNet.ProgressBar1.Visible = False
    End Sub

    Private Sub CheckBox2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        ' Nothing has been revealed until shrMjNo is above 0. Only a pair of 词句配对 is redrawn:
        ' 词句竞猜 also counts its blinks in shrMjNo (up to 20), and a new game form checks
        ' CheckBox2 while it is built, before its Text is set.
        If shrMjNo <= 0 OrElse Me.Text <> "词句配对" Then Exit Sub
        ' Width is measured at 50 points for the pair before shrMjNo and centred, e.g. a 400-pixel
        ' width on an 800-pixel panel gives x 200.
        Dim onFontSize As SizeF = GetWordSize(arrMj(shrMjNo - 1, 0), New Font("隶书", 50))
        Dim x As Short = (Panel1.Width - onFontSize.Width) / 2
        If CheckBox2.Checked Then
            SelectRight(x, 10, True)
        Else
            SelectRight(x, 10, False)
        End If
    End Sub
    ''' <summary>
    ''' n = -1 ends a round: slot positions are zeroed, the countdown flag cleared and the panel
    ''' cleared to black; any other n covers slot n with a BC-sized black disc. ShowCjpd calls it
    ''' from its own thread.
    ''' </summary>
    Private Sub SelectErr(ByVal n As Short)
        Dim g As Graphics
        g = Panel1.CreateGraphics
        If n = -1 Then '最后一个消失，清除数据从新开始
            For i As Integer = 0 To 9
                arrWz(i, 0) = 0
                arrWz(i, 1) = 0
            Next
            blnCjpd = False
            g.Clear(Color.Black)
        Else
            Dim x As Short = arrWz(n, 0)
            Dim y As Short = arrWz(n, 1)
            Dim cfRectangle As New Rectangle(x, y, BC, BC)
            g.FillEllipse(Brushes.Black, cfRectangle)
        End If
    End Sub

    ''' <summary>
    ''' For 词语魔方, a drop while blnPartLock is set checks whether the board is solved: column 1 of
    ''' arrWmWzJj must rise by one along each row of cells (0-3, 4-7, 8-11, 12-15), or else down
    ''' each column (0, 4, 8, 12 and so on). E.g. a row holding 5, 6, 7, 8 passes.
    ''' </summary>
    Private Sub Panel1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel1.MouseUp
        xi = dx : yi = dy
        Dim blnok As Boolean
        If Me.Text = "词语魔方" Then '在对所拖动的词进行判断，只有完整时才能形成成语
            If blnPartLock Then
                If arrWmWzJj(0, 1) + 1 = arrWmWzJj(1, 1) AndAlso arrWmWzJj(1, 1) + 1 = arrWmWzJj(2, 1) AndAlso arrWmWzJj(2, 1) + 1 = arrWmWzJj(3, 1) AndAlso _
                   arrWmWzJj(4, 1) + 1 = arrWmWzJj(5, 1) AndAlso arrWmWzJj(5, 1) + 1 = arrWmWzJj(6, 1) AndAlso arrWmWzJj(6, 1) + 1 = arrWmWzJj(7, 1) AndAlso _
                   arrWmWzJj(8, 1) + 1 = arrWmWzJj(9, 1) AndAlso arrWmWzJj(9, 1) + 1 = arrWmWzJj(10, 1) AndAlso arrWmWzJj(10, 1) + 1 = arrWmWzJj(11, 1) AndAlso _
                   arrWmWzJj(12, 1) + 1 = arrWmWzJj(13, 1) AndAlso arrWmWzJj(13, 1) + 1 = arrWmWzJj(14, 1) AndAlso arrWmWzJj(14, 1) + 1 = arrWmWzJj(15, 1) Then blnok = True
                If Not blnok Then
                    If arrWmWzJj(0, 1) + 1 = arrWmWzJj(4, 1) AndAlso arrWmWzJj(4, 1) + 1 = arrWmWzJj(8, 1) AndAlso arrWmWzJj(8, 1) + 1 = arrWmWzJj(12, 1) AndAlso _
                       arrWmWzJj(1, 1) + 1 = arrWmWzJj(5, 1) AndAlso arrWmWzJj(5, 1) + 1 = arrWmWzJj(9, 1) AndAlso arrWmWzJj(9, 1) + 1 = arrWmWzJj(13, 1) AndAlso _
                       arrWmWzJj(2, 1) + 1 = arrWmWzJj(6, 1) AndAlso arrWmWzJj(6, 1) + 1 = arrWmWzJj(10, 1) AndAlso arrWmWzJj(10, 1) + 1 = arrWmWzJj(14, 1) AndAlso _
                       arrWmWzJj(3, 1) + 1 = arrWmWzJj(7, 1) AndAlso arrWmWzJj(7, 1) + 1 = arrWmWzJj(11, 1) AndAlso arrWmWzJj(11, 1) + 1 = arrWmWzJj(15, 1) Then blnok = True
                End If
                ' Solving switches particles to flowers, clears blnPartLock so ShowDdt shows the
                ' finished board and records the score, and plays the tune four times when its
                ' file exists.
                If blnok Then
                    partName = "flower"
                    GetFlowerArr(Panel1.Width, Panel1.Height, 0)
                    blnPartLock = False
                    Dim strlj As String = DirPath & "pic\猪八戒背媳妇.mid"
                    If System.IO.File.Exists(strlj) Then
                        MyPlay.URL = strlj
                        MyPlay.settings.playCount = 4
                        MeNet.LabelSy.Enabled = True : MeNet.LabelZy.Enabled = True
                    Else
                        MeNet.mnuText.Text = "音乐文件损坏或丢失！"
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies srcBitmap onto Panel1 with its origin moved to (x, y), by reading from source point
    ''' (-x, -y); e.g. x 30 shows the picture 30 pixels to the right. Callers set blnDrawCyWc after
    ''' changing srcBitmap so the source DC is rebuilt from it.
    ''' </summary>
    Public Sub MyReDraw(ByVal x As Integer, ByVal y As Integer)
        If srcBitmap Is Nothing Then Exit Sub
        If blnDrawCyWc Then
            blnDrawCyWc = False
            ' The old DC and bitmap handle are freed before new ones are made, so each rebuild
            ' replaces them.
            If Not srcHDC.Equals(IntPtr.Zero) Then DeleteDC(srcHDC)
            If Not HBitmapSrc.Equals(IntPtr.Zero) Then DeleteObject(HBitmapSrc)
            srcHDC = CreateCompatibleDC(IntPtr.Zero)
            HBitmapSrc = srcBitmap.GetHbitmap()     ' The source bitmap object   现代不支持
            SelectObject(srcHDC, HBitmapSrc)    '画到内存中的视图
        End If
        If desHDC = IntPtr.Zero Then
            If IsNothing(Gr) Then
                Gr = Panel1.CreateGraphics
            End If
            ' GetHdc locks Gr until ReleaseHdc below, so both happen in every call; desHDC is
            ' cleared afterwards so the next call asks again.
            desHDC = Gr.GetHdc()                'The destination device context
            SetStretchBltMode(desHDC, 3)
        End If
        BitBlt(desHDC, 0, 0, Panel1.ClientSize.Width, Panel1.ClientSize.Height, srcHDC, -x, -y, TernaryRasterOperations.SRCCOPY)
        Gr.ReleaseHdc(desHDC)      ' Release the graphics device context handle
        desHDC = Nothing
    End Sub

    ''' <summary>
    ''' Countdown for one pair on its own thread: a red 10-pixel star is stamped step by step around
    ''' a circle about centerPoint, ycshsj ms apart, with a tick every fourth step. When the circle
    ''' closes the pair is lost: the board is cleared, half a point is taken and the labels are
    ''' refreshed on the UI thread.
    ''' </summary>
    Private Sub ShowCjpd()
        Dim degree As Single
        Dim g As Graphics = Panel1.CreateGraphics()
        Dim cl As Color = Color.Red
        Dim fzSize As Size = New Size(10, 10)
        Dim starJgz As Bitmap = CType(DrawFillImage(cl, fzSize, 255), Bitmap)
        Dim Radius As Short = (arrWz(0, 0) + 25 - centerPoint.X + 25)
        Dim r As Single = 2 * Math.PI * Radius
        ' Steps are 10 pixels of arc apart: radius 100 gives a circumference of about 628, n = 63
        ' and 360 / 63 ≈ 5.7 degrees per step.
        Dim n As Short = r / 10   '以点之间的距离10象素出发
        Dim timeAverage As Single = 360 / n
        ' Each countdown is a new round. A countdown thread still asleep from an earlier pair sees
        ' the round change and ends, so only one countdown runs.
        cjpdRound += 1 : Dim myRound As Integer = cjpdRound
        Do While blnCjpd AndAlso myRound = cjpdRound
            ' A negative angle with y growing downward makes the stars advance counter-clockwise
            ' on screen.
            degree = -timeAverage * jdjs * Math.PI / 180 '求得弧度
            Dim posLeft As Single = Radius * Math.Cos(degree)
            Dim posTop As Single = Radius * Math.Sin(degree)
            posLeft -= 5  '星星是10,10，中心偏到左上角
            posTop -= 5
            posLeft -= 2  '再向左上移一个边框宽的距离
            posTop -= 2
            posLeft += centerPoint.X  '加上中心坐标，理解成原有坐标轴的平移
            posTop += centerPoint.Y
            ' Drawing failures, e.g. once the panel is gone, are ignored and the count goes on.
            Try
                g.DrawImage(starJgz, posLeft, posTop)
            Catch ex As Exception
            End Try
            jdjs += 1
            ' jdjs reaches n once the star has gone all the way round.
            If jdjs >= n Then  '最后一个圆消失，所有清除重新计数
                SelectErr(-1)
                JGf(-0.5)
                ' Invoke runs WritJgf on the UI thread and waits for it, since the labels belong
                ' to that thread.
                Invoke(New WritYxjb(AddressOf WritJgf))
                jdjs = 0
                Dim endSoundPlayer As New SoundPlayer
                endSoundPlayer.Stream = My.Resources.扑的一声
                endSoundPlayer.Load()
                endSoundPlayer.Play()
                Exit Sub
            End If
            curDqsj = DateAndTime.Timer       '取当前时间
            ' Steps 1, 5, 9 and so on tick.
            If jdjs Mod 4 = 1 Then
                Dim mSoundPlayer As New SoundPlayer
                mSoundPlayer.Stream = My.Resources.tick
                mSoundPlayer.Load()
                mSoundPlayer.Play()
            End If
            Thread.Sleep(ycshsj)        '不然的话定时器反应不依
        Loop
    End Sub

    ''' <summary>
    ''' Flags are cleared before closing so the image and countdown threads stop on their next
    ''' check.
    ''' </summary>
    Private Sub ButtonExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SeekImgRun = False
        blnCjpd = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Moves to the next pair: the picture fetched for it becomes backImg0, and backImg is cleared
    ''' for the next fetch.
    ''' </summary>
    Private Sub ButtonNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNext.Click
        shrMjNo += 1
        ButtonNext.Enabled = False
        LabelXh.Text = shrMjNo + 1
        If backImg IsNot Nothing Then
            backImg0 = backImg
        Else
            backImg0 = sjbackImg
        End If
        backImg = Nothing
        ' Cleared and set again below; a countdown still sleeping from the last pair ends because
        ' the new ShowCjpd bumps cjpdRound.
        blnCjpd = False
        Dim gameName As String = MeNet.TreeView1.SelectedNode.Text
        If CheckBox1.Checked Then
            ButtonNext.Enabled = False
        Else
            ButtonNext.Enabled = True
        End If
        Select Case gameName
            Case "词句配对"
                dx = 0 : dy = 0
                clickJs = 0
                DrawStartImg()
                ButtonNon.Enabled = True
                blnCjpd = True
                Dim thShowTs As New Thread(AddressOf ShowCjpd)
                thShowTs.Start()
                ' Prefetches for the pair after this one; e.g. moving from 8 to 9 finds no pair
                ' 10, so Next goes off, New on, and the counter shows 0.
                If shrMjNo + 1 <= 9 Then
                    word.cm = arrMj(shrMjNo + 1, 0)
                    word.ID = arrMj(shrMjNo + 1, 2)
                    If CheckBox1.Checked Then
                        Dim th As New Thread(AddressOf GetYlBackImg)
                        th.Start()
                        ButtonNext.Enabled = False
                    Else
                        ButtonNext.Enabled = True
                        backImg = sjbackImg
                    End If

                Else
                    ButtonNext.Enabled = False
                    ButtonNew.Enabled = True
                    LabelXh.Text = 0  '最后一个已完成，可转下一组
                    Exit Sub
                End If
        End Select
        SetProcessWorkingSetSize()
    End Sub

    ''' <summary>
    ''' Gives up the current pair: stops the countdown, shows the answer centred at the top, clears
    ''' slot positions, costs half a point and plays a sound.
    ''' </summary>
    Private Sub ButtonNon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNon.Click
        ButtonNon.Enabled = False
        Dim tipPlayer As SoundPlayer
        Dim gameName As String = MeNet.TreeView1.SelectedNode.Text
        If backImg IsNot Nothing Then
            backImg0 = backImg
        Else
            backImg0 = sjbackImg
        End If
        Select Case gameName
            Case "词句配对"
                blnCjpd = False   '停止闪烁
                ' If the answer can't be measured or drawn, the handler returns before the score,
                ' sound and button updates.
                Try
                    Dim onFontSize As SizeF = GetWordSize(arrMj(shrMjNo, 0), New Font("隶书", 50))
                    Dim x As Short = (Panel1.Width - onFontSize.Width) / 2 '居中
                    If CheckBox2.Checked Then
                        SelectRight(x, 10, True)
                    Else
                        SelectRight(x, 10, False)
                    End If
                Catch ex As Exception
                    Exit Sub
                End Try
                For i As Integer = 0 To 9
                    arrWz(i, 0) = 0
                    arrWz(i, 1) = 0
                Next
                ' Labels are set directly here since this handler runs on the UI thread.
                JGf(-0.5)
                LabelJb.Text = yxjb
                LabelJf.Text = yxjf
                If shrMjNo >= 9 Then ButtonNew.Enabled = True '完成一组
        End Select
        tipPlayer = New SoundPlayer
        tipPlayer.Stream = My.Resources.扑的一声
        tipPlayer.Load()
        tipPlayer.Play()
        ' On the last pair only 下组 leads on.
        MeGame.ButtonNext.Enabled = Not ButtonNew.Enabled
    End Sub

    ''' <summary>
    ''' Whenever New becomes enabled Next is turned off, so a finished group moves on only through
    ''' New.
    ''' </summary>
    Private Sub ButtonNew_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonNew.EnabledChanged
        If ButtonNew.Enabled Then ButtonNext.Enabled = False
    End Sub

    ''' <summary>
    ''' Starts a new group of ten for 词句配对: zeroes slot positions, paints sjbackImg to a fresh
    ''' canvas, refills arrMj through GetGroupMj, fetches the first pair's picture when pictures are
    ''' on, and saves level and score to config.xml.
    ''' </summary>
    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click
        MeNet.ProgressBar1.Visible = True
        MeNet.ProgressBar1.Value = 10
        Dim gameName As String = MeNet.TreeView1.SelectedNode.Text
        shrMjNo = 0
        backImg0 = Nothing
        backImg = Nothing
        Select Case gameName
            Case "词句配对"
                MeNet.mnuText.Enabled = True
                MeNet.mnuText.Text = "正在准备数据！"
                ' The caption reads 关闭 while data is prepared and returns to 开始 at the end, which
                ' through ButtonStart_TextChanged clears MeNet's status text.
                ButtonStart.Text = "关闭"
                ButtonNext.Enabled = False
                For i As Integer = 0 To 9  '所放位置清零
                    arrWz(i, 0) = 0
                    arrWz(i, 1) = 0
                Next
                Dim newImg As Bitmap
                newImg = sjbackImg
                imgArea.bitSave = New Bitmap(Panel1.Width, Panel1.Height)
                imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
                imgArea.grpDraw.DrawImage(newImg, 0, 0, Panel1.Width, Panel1.Height)
                MeNet.ProgressBar1.Value = 20
                GetGroupMj()
                If CheckBox1.Checked Then
                    word.cm = arrMj(0, 0)
                    word.ID = arrMj(0, 2)
                    SeekImgRun = True
                    Dim th As New Thread(AddressOf SeekImage)
                    th.Start()
                Else
                    backImg = sjbackImg
                    MeGame.ButtonStart.Text = "开始"
                End If
                MeNet.ProgressBar1.Value = 95
                Dim bln As Boolean, zf As String
                ' Mid(..., 4) removes the three-character label prefix so only the value is saved.
                zf = Mid(LabelJb.Text, 4)
                bln = ModifyXml(DirPath & "data\config.xml", "游戏级别", "title", zf)
                zf = Mid(LabelJf.Text, 4)
                bln = ModifyXml(DirPath & "data\config.xml", "游戏积分", "title", zf)
                If Not bln Then
                    MsgBox("游戏数据保存失败！", vbOKOnly + vbInformation, "友情提示")
                End If

                MeNet.ProgressBar1.Value = 100
                MeNet.mnuText.Text = ""
                ButtonStart.Text = "开始"
                MeNet.ProgressBar1.Visible = False
        End Select
        LabelXh.Text = 0
        ButtonNew.Enabled = False
        ButtonNon.Enabled = False
    End Sub

    ''' <summary>
    ''' Downloads URL to saveFile with a 5-second timeout, animating the cursor through gb0 to gb10
    ''' as the percentage grows. Returns True once the stream ends, or False after closing what was
    ''' opened and showing a message.
    ''' </summary>
    Private Function DownFile(ByVal URL As String, ByVal saveFile As String) As Boolean
        Dim strImgFile, preImgFile As String, x As IntPtr
        Dim totalBytesToRecive As Long
        Dim myrp As HttpWebResponse = Nothing, myfile As System.IO.FileStream = Nothing
        '-----------
        Try
            strImgFile = DirPath & "image\gb0.ani"
            x = LoadCursorFromFile(strImgFile)
            Me.Cursor = New Cursor(x)
            strImgFile = DirPath & "image\gb0.ani"
            preImgFile = strImgFile
            Dim myrq As HttpWebRequest = WebRequest.Create(URL)
            myrq.Timeout = 5000
            myrp = myrq.GetResponse
            totalBytesToRecive = myrp.ContentLength
            Dim mystr As System.IO.Stream = myrp.GetResponseStream
            myfile = New System.IO.FileStream(saveFile, IO.FileMode.Create)
            Dim totalBytesReceived As Long = 0
            ' An upper bound of 1024 gives 1025 bytes per read.
            Dim byteBuffer(1024) As Byte  '一次接收1k
            Dim bytesReceived As Integer = mystr.Read(byteBuffer, 0, byteBuffer.Length)
            Dim dltZb As Single
            Do While bytesReceived > 0
                ' DoEvents lets the form repaint between chunks.
                Application.DoEvents()
                ' Percentage bands pick the cursor, e.g. 250000 of 1000000 bytes is 25 and picks
                ' gb3; the percentage is updated after this choice, so each cursor reflects the
                ' previous chunk.
                Select Case dltZb
                    Case 0.5 To 10
                        strImgFile = DirPath & "image\gb1.ani"
                    Case 10.1 To 20
                        strImgFile = DirPath & "image\gb2.ani"
                    Case 20.1 To 30
                        strImgFile = DirPath & "image\gb3.ani"
                    Case 30.1 To 40
                        strImgFile = DirPath & "image\gb4.ani"
                    Case 40.1 To 50
                        strImgFile = DirPath & "image\gb5.ani"
                    Case 50.1 To 60
                        strImgFile = DirPath & "image\gb6.ani"
                    Case 60.1 To 70
                        strImgFile = DirPath & "image\gb7.ani"
                    Case 70.1 To 80
                        strImgFile = DirPath & "image\gb8.ani"
                    Case 80.1 To 90
                        strImgFile = DirPath & "image\gb9.ani"
                    Case 90.1 To 100
                        strImgFile = DirPath & "image\gb10.ani"
                End Select
                ' A cursor file is loaded only when the band changes.
                If strImgFile <> preImgFile Then
                    preImgFile = strImgFile
                    x = LoadCursorFromFile(strImgFile)
                    Me.Cursor = New Cursor(x)
                    strImgFile = preImgFile
                End If
                totalBytesReceived += bytesReceived
                ' With ContentLength unknown (-1) the percentage goes negative, no band matches
                ' and the cursor stays as it was.
                dltZb = totalBytesReceived / totalBytesToRecive * 100  'mb数/100后还以m为单位再乘100求百分比
                myfile.Write(byteBuffer, 0, bytesReceived)
                bytesReceived = mystr.Read(byteBuffer, 0, byteBuffer.Length)
            Loop
            myfile.Close()
            mystr.Close()
            Me.Cursor = Cursors.Arrow
            Return True
        Catch ex As Exception
            If myfile IsNot Nothing Then myfile.Close()
            If myrp IsNot Nothing Then myrp.Close()
            Me.Cursor = Cursors.Arrow
            MsgBox("网络资源下载失败", vbOKOnly + vbInformation, "友情提示")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reacts to new answer text by game, taken from the selected tree node or its parent: 词句配对
    ''' ignores it and 词语接龙 redraws the chain.
    ''' </summary>
    Private Sub TextBox11_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.TextChanged
        Dim g As Graphics, tbsr As TextureBrush
        Dim strr0 As Rectangle, gameName As String = Nothing
        If TextBox11.Text <> Nothing Then
            If MeNet.TreeView1.SelectedNode.Parent Is Nothing Then
                gameName = MeNet.TreeView1.SelectedNode.Text
            Else
                gameName = MeNet.TreeView1.SelectedNode.Parent.Text
            End If
            If gameName = "词句配对" Then Exit Sub
            If gameName = "词语接龙" Then
                ' Continues only while MeNet's status item holds exactly one character.
                If Len(MeNet.mnuText.Text) <> 1 Then Exit Sub '按下15空格键后取消接龙功能
                mX = 0
                rnuJlzm.Enabled = False
                g = Panel1.CreateGraphics
                ' Tiles sjbackImg over 2000 by 2000 pixels to wipe the panel, then clears
                ' blnDrawCyWc before DrawCyjl redraws.
                tbsr = New TextureBrush(sjbackImg, WrapMode.Tile)
                strr0 = New Rectangle(0, 0, HBW, HBH)
                g.FillRectangle(tbsr, strr0)
                g.Dispose()
                blnDrawCyWc = False
                DrawCyjl()
                MeNet.DataGridView1.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only in 娱乐 mode: builds a screen-sized picture from the current wallpaper with the answer
    ''' image pictureTextImg on top, saves it as the wallpaper name plus _new.bmp and applies it.
    ''' The path is the Wallpaper value under HKCU\Control Panel\Desktop, read as "nothing" when
    ''' absent.
    ''' </summary>
    Private Sub rnuJlzm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rnuJlzm.Click
        If CxFs <> "娱乐" Then
            MeGame.rnuJlzm.Enabled = False
            Exit Sub
        End If
        Dim reg As RegistryKey = CurrentUser   '得到注册表根键
        reg = reg.OpenSubKey("Control Panel\Desktop\", True)
        Dim swzmLj As String = Nothing
        If (Not reg Is Nothing) Then
            swzmLj = CStr(reg.GetValue("Wallpaper", "nothing"))
        End If
        reg.Close()
        '--------------
        imgArea.bitSave = New Bitmap(SW, SH)
        imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
        ' Without a usable wallpaper file, sjbackImg is the base picture.
        If swzmLj = "nothing" Or Not File.Exists(swzmLj) Then
            imgArea.grpDraw.DrawImage(sjbackImg, 0, 0, SW, SH)
            ' With no wallpaper set, the picture drawn is kept in pic\ as the plain picture of the
            ' composite.
            If swzmLj = "nothing" OrElse swzmLj = "" Then swzmLj = DirPath & "pic\sjback.bmp" : sjbackImg.Save(swzmLj, ImageFormat.Bmp)
        Else
            Dim tmLlj As String, tmpLj As Short = 1
            ' A path containing _new is an earlier composite, so the base is the file without
            ' _new, tried as .bmp and then .jpg; e.g. sea_new.bmp leads to sea.bmp, then sea.jpg.
            If InStr(swzmLj, "_new") > 0 Then
                tmLlj = Replace(swzmLj, "_new", "", tmpLj)
                If Not File.Exists(tmLlj) Then
                    tmLlj = Replace(tmLlj, ".bmp", ".jpg")
                End If
                Try
                    Dim tmImg As New Bitmap(tmLlj) : imgArea.grpDraw.DrawImage(tmImg, 0, 0, SW, SH) : tmImg.Dispose()
                    swzmLj = tmLlj
                Catch ex As Exception
                    MsgBox("出现错误！", vbOKOnly + vbInformation, "提示")
                    Exit Sub
                End Try
            Else
                Dim swImg As New Bitmap(swzmLj) : imgArea.grpDraw.DrawImage(swImg, 0, 0, SW, SH) : swImg.Dispose()
            End If
        End If
        ' Without an answer image nothing is saved or applied.
        If pictureTextImg IsNot Nothing Then
            Dim orRect As New Rectangle(-offset.X, -offset.Y, SW, SH)
            Dim nwRect As New Rectangle(0, 0, SW, SH)
            imgArea.grpDraw.DrawImage(pictureTextImg, nwRect, orRect, GraphicsUnit.Pixel)
            ' Drops the last four characters, the extension with its dot, so sea.jpg becomes
            ' sea_new.bmp.
            Dim strsave As String = Mid(swzmLj, 1, Len(swzmLj) - 4) & "_new.bmp"
            Try
                imgArea.bitSave.Save(strsave, System.Drawing.Imaging.ImageFormat.Bmp)
            Catch ex As Exception
                imgArea.bitSave.Dispose() : imgArea.grpDraw.Dispose() : Exit Sub
            End Try
            imgArea.bitSave.Dispose()
            imgArea.grpDraw.Dispose()
            SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, strsave, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
        End If
    End Sub

    ''' <summary>
    ''' Makes the current pair's picture the wallpaper: tempImg\&lt;word.ID&gt;.jpg if it exists,
    ''' otherwise backImg, and the csfg resource if loading throws.
    ''' </summary>
    Private Sub rnuBjzm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rnuBjzm.Click
        Dim strFilePath As String
        Dim reg As RegistryKey = CurrentUser   '得到注册表根键
        reg = reg.OpenSubKey("Control Panel\Desktop\", True)
        Dim swzmLj As String = Nothing, BackImgs As Bitmap
        If (Not reg Is Nothing) Then
            swzmLj = CStr(reg.GetValue("Wallpaper", "nothing"))
        End If
        reg.Close()
        ' Placeholder that every branch below replaces.
        BackImgs = New Bitmap(10, 10)
        strFilePath = DirPath & "tempImg\" & CStr(word.ID) & ".jpg"
        Try
            If System.IO.File.Exists(strFilePath) Then
                BackImgs = New Bitmap(strFilePath)
            Else
                BackImgs = backImg
            End If
        Catch ex As Exception
            BackImgs = New Bitmap(My.Resources.csfg)
        End Try
        Try
            ' Writes the chosen picture as BMP beside the wallpaper the registry names, as
            ' <name minus 4-character extension>_new.bmp, so the wallpaper file itself is kept.
            ' Save and apply failures are swallowed, so a missing backImg leaves the desktop
            ' unchanged.
            If InStr(swzmLj, "_new") = 0 Then swzmLj = Mid(swzmLj, 1, Len(swzmLj) - 4) & "_new.bmp"
            BackImgs.Save(swzmLj, ImageFormat.Bmp)
            BackImgs = Nothing
            SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, swzmLj, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Turning pictures off stops any fetch; before any pair has been shown a 关闭 caption returns to
    ''' 开始, otherwise Next is offered at once since no fetch is awaited.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If Not CheckBox1.Checked Then
            SeekImgRun = False
            ' LabelXh.Text = 0 compares the text with a number through late conversion.
            If LabelXh.Text = 0 AndAlso ButtonStart.Text = "关闭" Then
                ButtonStart.Text = "开始"
            Else
                ButtonNext.Enabled = True
            End If
            MeNet.ProgressBar1.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Next is disabled whenever Start becomes enabled.
    ''' </summary>
    Private Sub ButtonStart_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonStart.EnabledChanged
        If ButtonStart.Enabled Then ButtonNext.Enabled = False
    End Sub

    ''' <summary>
    ''' Frame loop for multimedia mode: each pass draws background, foreground, text, particles and
    ''' either the 词语魔方 board or the annotation frame into hb, copies hb to Panel1 and sleeps 40 ms.
    ''' It runs until multimedia is off outside 娱乐词句竞猜 or the form is disposed, rebuilding its
    ''' buffers when sizeChange is raised.
    ''' </summary>
    Friend Sub ShowDdt()
        Dim x As Integer, y As Integer, tmsj As Single, strTurn As Single, sbmbF As Single
        Dim gend As Graphics, shdcg As Graphics, hb As Bitmap
        Dim fnt As New Font("隶书", 26, FontStyle.Bold)
        Dim zbBrush As Drawing2D.LinearGradientBrush
        Dim szCy As StringFormat
        Dim jd As Integer = 52
        Dim str As New Font("宋体", 12, FontStyle.Bold)
        Dim penlz As New Pen(Color.White, 2)
        Dim strProg As Bitmap
        Dim strImg, mffontyz As Font
        Dim hbSHDCG As Rectangle
        Dim col, col1, col2 As SolidBrush
        Dim cyrec As RectangleF
        Dim kkrec As Rectangle
        Dim strfz As String = Nothing, strmjz As String = Nothing
        Dim zb As Bitmap
        Dim fcPart(4) As SolidBrush
        Dim fcpenPart(4) As Pen
        Dim cellNo As Integer
        Dim frmdim As FrameDimension
        Dim dd As Date, tspst As TimeSpan
        Dim mfcyj As Integer
        fcPart(0) = New SolidBrush(Color.Red)
        fcPart(1) = New SolidBrush(Color.Yellow)
        fcPart(2) = New SolidBrush(Color.LightGreen)
        fcPart(3) = New SolidBrush(Color.Blue)
        fcPart(4) = New SolidBrush(Color.Fuchsia)
        fcpenPart(0) = New Pen(Color.Red)
        fcpenPart(1) = New Pen(Color.Yellow)
        fcpenPart(2) = New Pen(Color.LightGreen)
        fcpenPart(3) = New Pen(Color.Blue)
        fcpenPart(4) = New Pen(Color.Fuchsia)

        If MeGame.IsDisposed Then
            blnDmtms = False : Exit Sub
        End If
        gend = Panel1.CreateGraphics
        ' Multi-frame GIF used as the spinner while SeekImgRun is set.
        strProg = New Bitmap(DirPath & "pic\圆进度条.gif")
        hb = New Bitmap(w, h)
        zb = New Bitmap(w, h)
        shdcg = Graphics.FromImage(hb)      '用于画原始数据，有背景，影视，字幕
        shdcg.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        gend.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
        mffontyz = New Font("Times New Roman", 12, FontStyle.Bold)
        strImg = New Font("宋体", 12, FontStyle.Bold)
        hbSHDCG = New Rectangle(0, 0, w, 400)
        ' Gradient from black to transparent behind the text band; it is rebuilt each pass to fit
        ' word.cyheight + 50.
        zbBrush = New Drawing2D.LinearGradientBrush(hbSHDCG, Color.Black, Color.FromArgb(0, Color.Black), Drawing2D.LinearGradientMode.Vertical)
        If word.cyheight = 0 Then word.cyheight = 300
        cyrec = New RectangleF(20, 35, w - 20, word.cyheight)
        szCy = New StringFormat  '词义
        szCy.Alignment = StringAlignment.Near
        Dim sz As New StringFormat  '拼音
        sz.Alignment = StringAlignment.Near
        col = New SolidBrush(Color.FromArgb(150, 0, 0, 255))
        col2 = New SolidBrush(Color.FromArgb(100, 0, 0, 0))
        ' The loop leaves at the test below, or at ShowSS when multimedia is off outside 词句竞猜.
        Do While True
            Dim foreMjWayStr As String
            If (blnDmtms = False AndAlso CxFs <> "娱乐词句竞猜") OrElse IsDisposed Then Exit Sub
            ' Before the panel size is known, a pass only presents hb.
            If w < 10 Then
                GoTo ShowSS '主要是窗体大小未获取到，此时会出错
            End If
            If sizeChange Then
                gend = Panel1.CreateGraphics
                hb = New Bitmap(w, h)
                zb = New Bitmap(w, h)
                shdcg = Graphics.FromImage(hb)
                sizeChange = False
            End If
            hbSHDCG = New Rectangle(0, 0, w, word.cyheight + 50)
            cyrec = New RectangleF(20, 35, w - 20, word.cyheight)
            zbBrush = New Drawing2D.LinearGradientBrush(hbSHDCG, Color.Black, Color.FromArgb(0, Color.Black), Drawing2D.LinearGradientMode.Vertical)
            '画已改变大小的背景图
            If blnBackLock = False Then
                ' With the background unlocked, backImg is read, replaced when missing and moved
                ' while BackLock is held; when locked, backImg0 is drawn still.
                SyncLock BackLock
                    If backImg Is Nothing Then      '避免出错
                        backImg = My.Resources.csfg
                    End If
                    '要循环多张图片
                    If Bjdhzs > 1 Then
                        ' The frame index advances 0.7 per pass and wraps before passing the last
                        ' frame; with 3 frames tmsj goes 0, 0.7, 1.4, 2.1 and resets from 2.8,
                        ' showing frames 0, 1, 1, 2.
                        tmsj += 0.7
                        If CInt(tmsj) > (Bjdhzs - 1) Then tmsj = 0
                        Try
                            frmdim = New FrameDimension(backImg.FrameDimensionsList(0))
                            backImg.SelectActiveFrame(frmdim, tmsj)
                        Catch ex As Exception
                            backImg = sjbackImg
                        End Try
                    End If
                    Select Case backMoveWay
                        Case "原地不动"
                            x = 0 : y = 0
                            Try
                                shdcg.DrawImage(backImg, x, y, w, h)
                            Catch ex As Exception
                            End Try
                        ' Scrolls 2 pixels a pass: the last x columns of the image fill the left x
                        ' pixels and the image from its left edge fills the rest, with x wrapping
                        ' once it passes the image width.
                        Case "自左向右"
                            x += 2
                            If x > backImg.Width Then x = 0
                            shdcg.DrawImage(backImg, New Rectangle(0, 0, x, h), New Rectangle(backImg.Width - x, 0, x, backImg.Height), GraphicsUnit.Pixel)
                            shdcg.DrawImage(backImg, New Rectangle(x, 0, w - x, h), New Rectangle(0, 0, w - x, backImg.Height), GraphicsUnit.Pixel)

                        Case "自右向左"
                            x -= 2
                            If x < 0 Then x = backImg.Width
                            shdcg.DrawImage(backImg, New Rectangle(0, 0, x, h), New Rectangle(backImg.Width - x, 0, x, backImg.Height), GraphicsUnit.Pixel)
                            shdcg.DrawImage(backImg, New Rectangle(x, 0, w - x, h), New Rectangle(0, 0, w - x, backImg.Height), GraphicsUnit.Pixel)

                        ' The same wrap done vertically at 1 pixel a pass.
                        Case "自上向下"
                            y += 1
                            If y > backImg.Height Then y = 0
                            shdcg.DrawImage(backImg, New Rectangle(0, 0, w, y), New Rectangle(0, backImg.Height - y, backImg.Width, y), GraphicsUnit.Pixel)
                            shdcg.DrawImage(backImg, New Rectangle(0, y, w, h - y), New Rectangle(0, 0, backImg.Width, h - y), GraphicsUnit.Pixel)
                        Case "自下向上"
                            y -= 1
                            If y < 0 Then y = backImg.Height
                            shdcg.DrawImage(backImg, New Rectangle(0, 0, w, y), New Rectangle(0, backImg.Height - y, backImg.Width, y), GraphicsUnit.Pixel)
                            shdcg.DrawImage(backImg, New Rectangle(0, y, w, h - y), New Rectangle(0, 0, backImg.Width, h - y), GraphicsUnit.Pixel)
                        Case Else
                            x = 0 : y = 0
                            Try
                                shdcg.DrawImage(backImg, x, y, w, h)
                            Catch ex As Exception
                            End Try
                    End Select

                End SyncLock
            Else
                Try
                    shdcg.DrawImage(backImg0, 0, 0, w, h)    '跳过
                Catch ex As Exception
                End Try
            End If
            '中止时不移动前景图
            If blnforeLock = False And Not foreImg Is Nothing Then
                ' The foreground moves 3 pixels a pass and reappears at the far edge once fully
                ' off; 缓入 rises 6 a pass and stops at fy0.
                foreMjWayStr = foreMoveWay
                Select Case foreMjWayStr
                    Case "原地不动"
                    Case "自左向右"
                        fx += 3
                        If fx > w Then fx = -foreImg.Width
                    Case "自右向左"
                        fx -= 3
                        If fx < -foreImg.Width Then fx = w
                    Case "自上向下"
                        fy += 3
                        If fy > h Then fy = -foreImg.Height
                    Case "自下向上"
                        fy -= 3
                        If fy < -foreImg.Height Then fy = h
                    Case "缓入"
                        fy -= 6
                        If fy < fy0 Then fy = fy0
                End Select

                ' Animated foregrounds step frames as the background does; a frame error sets
                ' blnforeLock, which skips the foreground on later passes until it is cleared.
                If Qjdhzs > 1 Then '最多20
                    sbmbF += 0.7
                    If CInt(sbmbF) > (Qjdhzs - 1) Then sbmbF = 0
                    Try
                        frmdim = New FrameDimension(foreImg.FrameDimensionsList(0))
                        foreImg.SelectActiveFrame(frmdim, sbmbF)
                        shdcg.DrawImage(foreImg, fx, fy, fw, fh)
                    Catch ex As Exception                '最后一个更新时消失
                        blnforeLock = True
                    End Try

                Else
                    shdcg.DrawImage(foreImg, fx, fy, fw, fh)
                End If

                If Not foreCtrl Is Nothing Then shdcg.DrawImage(foreCtrl, fx, fy, fw, fh)
            End If

            ' Text band: gradient first, then word, pinyin placed 30 pixels plus the word's
            ' measured width from the left, meaning in cyrec and user name at the bottom centre.
            If blnTextLock = False Then
                shdcg.FillRectangle(zbBrush, hbSHDCG)
                ' In 词句竞猜 mode shrMjNo counts passes to blink the word: 1 to 9 show ???????, 11 to
                ' 19 show nothing, 10 and 20 keep the last text and above 20 the count restarts,
                ' so each phase lasts about 10 passes of 40 ms plus drawing time.
                If CxFs = "娱乐词句竞猜" Then
                    If blnZjLock = False Then
                        shrMjNo += 1
                        If shrMjNo > 0 And shrMjNo < 10 Then
                            word.cm = "???????"
                        ElseIf shrMjNo > 10 And shrMjNo < 20 Then
                            word.cm = ""
                        ElseIf shrMjNo > 20 Then
                            shrMjNo = 0
                        End If
                        word.py = ""
                    End If
                End If
                shdcg.DrawString(word.cm, strImg, Brushes.Yellow, 20, 10)
                shdcg.DrawString(word.py, mffontyz, Brushes.White, 30 + word.size.Width, 10)
                shdcg.DrawString(word.cy, strImg, Brushes.Aqua, cyrec, szCy)
                shdcg.DrawString(word.userName, mffontyz, Brushes.Blue, w / 2, h - 20)
            End If

            ' At least two particles are needed, since entry 1 holds shared images for snow and
            ' fire.
            If Not arrPartImg Is Nothing AndAlso arrPartImg.Length >= 2 Then
                '播放类型不同，移动的方式，启始的方式不同
                If blnPartLock = False AndAlso partName <> "fire" Then
                    Randomize()
                    For jbs As Integer = 0 To arrPartImg.Length - 1
                        If partName = "snow" Then
                            '落雪充分而不花哨，可不考虑具体的冲击波
                            If arrPartImg(jbs).y > h / 2 AndAlso arrPartImg(jbs).y < h Then
                                ' In the lower half, snow fades with depth: alpha = 255 - (y -
                                ' h/2) / (h/2) * 255, e.g. h 600 and y 450 give 127.5, stored as
                                ' 128; the faded flake is redrawn into entry 1 for each such
                                ' particle.
                                Dim focuAdd As Short = 255 - (arrPartImg(jbs).y - h / 2) / (h / 2) * 255
                                Dim mfColor As Color = Color.FromArgb(focuAdd, 255, 255, 255)
                                Dim ar As Color() = {mfColor, Color.FromArgb(10, 200, 200, 200)}
                                arrPartImg(1).img = CType(DrawGradualImage(15, 15, ar), Bitmap)
                                shdcg.DrawImage(arrPartImg(1).img, arrPartImg(jbs).x, arrPartImg(jbs).y)
                            Else
                                Try
                                    shdcg.DrawImage(arrPartImg(0).img, arrPartImg(jbs).x, arrPartImg(jbs).y)
                                Catch ex As Exception
                                End Try
                            End If

                        Else
                            Try
                                shdcg.DrawImageUnscaled(arrPartImg(jbs).img, arrPartImg(jbs).x, arrPartImg(jbs).y)
                            Catch ex As Exception
                            End Try
                        End If
                        ' Locking mid-pass jumps straight to presenting the frame.
                        If blnPartLock Then
                            GoTo ShowSS '锁在暂停时静止
                        End If
                        arrPartImg(jbs).x += arrPartImg(jbs).vx
                        ' Only snow sways, reversing vx when it leaves the dltL to dltR band set
                        ' at respawn.
                        If partName = "snow" AndAlso partName <> "heart" Then
                            If arrPartImg(jbs).x > arrPartImg(jbs).dltR OrElse arrPartImg(jbs).x < arrPartImg(jbs).dltL Then
                                arrPartImg(jbs).vx = -arrPartImg(jbs).vx
                            End If
                        End If
                        '---------------------------
                        If arrPartImg(jbs).vy > 0 Then '有加速度
                            ' Falling particles (vy > 0) respawn above the top by type once below
                            ' h; vy = 0 drifts sideways and wraps to x 0 past w + 40; rising ones
                            ' (vy < 0) restart at the bottom once above -100.
                            arrPartImg(jbs).y += arrPartImg(jbs).vy
                            If arrPartImg(jbs).y > h Then
                                If partName = "rain" Then
                                    '落雨的一下消失时无须飘入，从上边界飘入
                                    arrPartImg(jbs).x = Rnd() * w  '消失时再随机生成初始坐标
                                    arrPartImg(jbs).y = -Rnd() * 30
                                    arrPartImg(jbs).vx = 2
                                    arrPartImg(jbs).vy = Rnd() * 20 + 20
                                ElseIf partName = "leaf" OrElse partName = "flower" Then
                                    arrPartImg(jbs).x = -100 + Rnd() * (w - 100)  '消失时再随机生成初始坐标
                                    arrPartImg(jbs).y = -100
                                    arrPartImg(jbs).vx = 3
                                    arrPartImg(jbs).vy = Rnd() * 10 + 2
                                Else
                                    '落雪只从上边向下落雪，但可从左到右，再从右到左
                                    arrPartImg(jbs).x = Rnd() * w  '消失时再随机生成初始坐标
                                    arrPartImg(jbs).y = -40
                                    ' Math.Sign(Rnd() - 0.3) is +1 for about 70 percent of draws
                                    ' and -1 for the rest, so most flakes start drifting right.
                                    arrPartImg(jbs).vx = 2 * Rnd() * Math.Sign(Rnd() - 0.3)
                                    arrPartImg(jbs).vy = Rnd() * 8 + 2
                                    arrPartImg(jbs).dltR = arrPartImg(jbs).x + Rnd() * 40  '下雪时增加创建水平移动数值
                                    arrPartImg(jbs).dltL = arrPartImg(jbs).x - Rnd() * 40  '下雪时增加创建水平移动数值
                                End If
                            End If
                        ElseIf arrPartImg(jbs).vy = 0 Then
                            If arrPartImg(jbs).x > (w + 40) Then
                                arrPartImg(jbs).x = 0 '方位从左到右在元宝山中变化
                                arrPartImg(jbs).y = Int(Rnd() * h + 20)
                            End If
                        Else '有加速度
                            arrPartImg(jbs).y += arrPartImg(jbs).vy
                            If arrPartImg(jbs).y < -100 Then '元宝山烟雾升到顶部消左边
                                arrPartImg(jbs).x = Rnd() * w  '消失时再随机生成初始坐标
                                arrPartImg(jbs).y = h
                                arrPartImg(jbs).vx = Rnd() * 2 * Math.Sign(Rnd() - 0.3)
                                arrPartImg(jbs).vy = -(Rnd() * 4 + 2)
                                arrPartImg(jbs).dltR = arrPartImg(jbs).x + Rnd() * 40  '下雪时增加创建水平移动数值
                                arrPartImg(jbs).dltL = arrPartImg(jbs).x - Rnd() * 40  '下雪时增加创建水平移动数值
                            End If

                        End If
                    Next
                ElseIf blnPartLock = False AndAlso partName = "fire" Then
                    ' Fire keeps its burst in entry 0: vx is the radius, growing 2 a pass, and
                    ' dltL, dltR the centre; the other entries sit evenly on that circle, e.g. 13
                    ' entries put 12 petals 30 degrees apart, each faded to alpha 255 - vx.
                    Randomize()
                    arrPartImg(0).vx += 2 : arrPartImg(0).vy += 3
                    If arrPartImg(1).img Is Nothing Then
                        arrPartImg(0).img = CType(DrawTransImage2(arrPartImg(0).img, CByte(255 - arrPartImg(0).vx)), Bitmap)
                    End If
                    '名称火，构造花朵
                    For jbs As Integer = 1 To arrPartImg.Length - 1
                        '一瓣一瓣的出现
                        arrPartImg(jbs).x = arrPartImg(0).dltL + arrPartImg(0).vx * Math.Cos((jbs * 360) / (arrPartImg.Length - 1) * Math.PI / 180)
                        arrPartImg(jbs).y = arrPartImg(0).dltR + arrPartImg(0).vx * Math.Sin((jbs * 360) / (arrPartImg.Length - 1) * Math.PI / 180)
                        If arrPartImg(1).img Is Nothing Then
                            shdcg.DrawImageUnscaled(arrPartImg(0).img, arrPartImg(jbs).x, arrPartImg(jbs).y)
                        Else
                            arrPartImg(jbs).img = CType(DrawTransImage2(arrPartImg(jbs).img, CByte(255 - arrPartImg(0).vx)), Bitmap)
                            shdcg.DrawImageUnscaled(arrPartImg(jbs).img, arrPartImg(jbs).x, arrPartImg(jbs).y)
                        End If
                    Next

                    ' At radius 250 the burst restarts at a random centre at least 10 pixels
                    ' inside the panel, choosing one of four star images when the entries lack
                    ' their own.
                    If arrPartImg(0).vx >= 250 Then     '重新再画,控制镜像,其值将冲击波控制得更适中
                        arrPartImg(0).vx = 0 : arrPartImg(0).vy = 7
                        arrPartImg(0).dltL = Int(Rnd() * (w - 20) + 10)
                        arrPartImg(0).dltR = Int(Rnd() * (h - 20) + 10)
                        Dim starNo As Integer = Int(Rnd() * 4)
                        If arrPartImg(1).img Is Nothing Then
                            Select Case starNo
                                Case 0
                                    arrPartImg(0).img = My.Resources.QJTFH_星_红色
                                Case 1
                                    arrPartImg(0).img = My.Resources.QJTFH_星_黄红
                                Case 2
                                    arrPartImg(0).img = My.Resources.QJTFH_星_绿色
                                Case 3
                                    arrPartImg(0).img = My.Resources.QJTFH_星_青色
                            End Select
                        End If
                    End If
                End If
            End If
            '----------------------------
ShowMfwc:   '词魔方显示
            ' The board is 4 by 4 cells of mfR pixels at a pitch of jd = 52 from (110, 140); cell
            ' n lies in column n Mod 4 and row n \ 4, e.g. cell 6 starts at (214, 192). White
            ' top-left and black bottom-right edges give the stage and each cell a raised look.
            If CxFs = "娱乐词语魔方" Then
                If blnZjLock = False Then
                    '画舞台
                    penlz.Color = Color.White
                    shdcg.DrawLine(penlz, New Point(90, 120), New Point(135 + 4 * mfR, 120))
                    shdcg.DrawLine(penlz, New Point(90, 120), New Point(90, 166 + 4 * mfR))
                    penlz.Color = Color.Black
                    shdcg.DrawLine(penlz, New Point(136 + 4 * mfR, 121), New Point(136 + 4 * mfR, 168 + 4 * mfR))
                    shdcg.DrawLine(penlz, New Point(91, 168 + 4 * mfR), New Point(136 + 4 * mfR, 168 + 4 * mfR))
                    shdcg.FillRectangle(Brushes.Gainsboro, New Rectangle(91, 121, 44 + 4 * mfR, 20))
                    shdcg.FillRectangle(Brushes.Gainsboro, New Rectangle(91, 146 + 4 * mfR, 44 + 4 * mfR, 20))
                    shdcg.FillRectangle(Brushes.Gainsboro, New Rectangle(91, 141, 20, 6 + 4 * mfR))
                    shdcg.FillRectangle(Brushes.Gainsboro, New Rectangle(115 + 4 * mfR, 141, 20, 6 + 4 * mfR))
                    ' After solving (blnPartLock clear) the characters bob: fx counts 0 to 9 and
                    ' fy = 5·sin(fx·36°), one wave per 10 passes, 5 pixels high.
                    If Not blnPartLock Then    '俺停下时成语停止偏移
                        fx += 1
                        If fx >= 10 Then fx = 0
                        fy = 5 * Math.Sin(fx * 36 * Math.PI / 180)
                    End If

                    ' A game switch can replace arrWmWzJj while the board is being drawn; that
                    ' frame's board is then dropped.
                    Try
                        For cellNo = 0 To 15
                            If arrWmWzJj(cellNo, 2) <> Nothing Then
                                ' Column 2 holds the cell's colour text, and a column 3 value of h
                                ' selects the other form of ColorStringToColor.
                                If arrWmWzJj(cellNo, 3) = "h" Then
                                    col1 = New SolidBrush(ColorStringToColor(arrWmWzJj(cellNo, 2), True))
                                Else
                                    col1 = New SolidBrush(ColorStringToColor(arrWmWzJj(cellNo, 2), False))
                                End If
                                shdcg.FillRectangle(col1, New Rectangle(110 + (cellNo Mod 4) * jd + 1, 140 + (cellNo \ 4) * jd + 1, mfR, mfR))
                                penlz.Color = Color.White
                                shdcg.DrawLine(penlz, New Point(110 + (cellNo Mod 4) * jd, 140 + (cellNo \ 4) * jd), New Point(110 + (cellNo Mod 4) * jd + mfR, 140 + (cellNo \ 4) * jd))
                                shdcg.DrawLine(penlz, New Point(110 + (cellNo Mod 4) * jd, 140 + (cellNo \ 4) * jd), New Point(110 + (cellNo Mod 4) * jd, 140 + (cellNo \ 4) * jd + mfR))
                                penlz.Color = Color.Black
                                shdcg.DrawLine(penlz, New Point(110 + (cellNo Mod 4) * jd + mfR, 140 + (cellNo \ 4) * jd), New Point(110 + (cellNo Mod 4) * jd + mfR, 140 + (cellNo \ 4) * jd + mfR))
                                shdcg.DrawLine(penlz, New Point(110 + (cellNo Mod 4) * jd, 140 + (cellNo \ 4) * jd + mfR), New Point(110 + (cellNo Mod 4) * jd + mfR, 140 + (cellNo \ 4) * jd + mfR))
                                If blnPartLock Then
                                    shdcg.DrawString(arrWmWzJj(cellNo, 0), fnt, Brushes.White, 110 + (cellNo Mod 4) * mfR + 7, 140 + (cellNo \ 4) * mfR + 11)
                                    shdcg.DrawString(arrWmWzJj(cellNo, 0), fnt, Brushes.Black, 110 + (cellNo Mod 4) * mfR + 5, 140 + (cellNo \ 4) * mfR + 9)
                                Else
                                    shdcg.DrawString(arrWmWzJj(cellNo, 0), fnt, Brushes.White, 110 + (cellNo Mod 4) * mfR + 5, 140 + (cellNo \ 4) * mfR + 4 + fy + cellNo \ 4)
                                    shdcg.DrawString(arrWmWzJj(cellNo, 0), fnt, Brushes.Black, 110 + (cellNo Mod 4) * mfR + 7, 140 + (cellNo \ 4) * mfR + 6 + fy + cellNo \ 4)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                    '画顺序现成语
                    If word.cm <> "" Then
                        ' Answer column to the right of the board, shown whenever word.cm has
                        ' text.
                        shdcg.FillRectangle(New SolidBrush(Color.FromArgb(100, 0, 0, 255)), New Rectangle(136 + 4 * mfR, 0, w - (136 + 4 * mfR), h))
                        shdcg.DrawString(word.cm, New Font("宋体", 11, FontStyle.Bold), Brushes.White, New Rectangle(136 + 4 * mfR + 10, 20, w - (146 + 4 * mfR), h - 30), sz)
                    End If
                    '画左方框
                    shdcg.FillRectangle(New SolidBrush(Color.FromArgb(80, 0, 0, 255)), New Rectangle(0, 0, 90, h))
                    ' Solved: the score is recorded once as 1000 / (steps + seconds / 2), e.g. 20
                    ' steps in 1:30 give 1000 / 65 ≈ 15.4, stored as 15, using the time last shown
                    ' while playing.
                    If Not blnPartLock Then
                        shdcg.DrawString("当前步数", str, Brushes.White, 5, 10)
                        shdcg.DrawString("0", str, Brushes.White, 30, 30)
                        shdcg.DrawString("已用时间", str, Brushes.White, 25, 50)
                        shdcg.DrawString("0", str, Brushes.White, 30, 70)
                        If Not blnJlcj Then
                            mfcyj = 1000 / (cymfBqs + (strfz * 60 + strmjz) * 0.5)
                            arrCymfCj.Add("成绩" & (1 + shrMjNo).ToString & " " & mfcyj.ToString)
                            blnJlcj = True
                        End If
                    Else
                        ' Playing: steps and elapsed time since StartTime; TimeSpan.Minutes is
                        ' only the minutes part, so whole hours are not shown.
                        shdcg.DrawString("当前步数", str, Brushes.White, 5, 10)
                        shdcg.DrawString(cymfBqs.ToString, str, Brushes.White, 30, 30)
                        dd = Now
                        tspst = dd.Subtract(StartTime)
                        strfz = CStr(tspst.Minutes) : strmjz = CStr(tspst.Seconds)
                        shdcg.DrawString("已用时间", str, Brushes.White, 5, 50)
                        shdcg.DrawString(strfz & ":" & strmjz, str, Brushes.White, 30, 70)
                    End If
                    shdcg.DrawImageUnscaled(My.Resources.start, 5, 90)
                    shdcg.DrawImageUnscaled(My.Resources.start, 5, 125)
                    shdcg.DrawString("重新开始", str, Brushes.Black, 10, 97)
                    shdcg.DrawString("词目词意", str, Brushes.Black, 10, 132)
                    ' Recorded scores are listed 25 pixels apart from y 185.
                    For mfc As Integer = 0 To arrCymfCj.Count - 1
                        shdcg.DrawString(CType(arrCymfCj(mfc), String), str, Brushes.White, 10, mfc * 25 + 160 + 25)
                    Next
                End If
            Else
                ' Outside 词语魔方 the annotation word.zj is framed, its font shrinking with
                ' word.zjhs.
                If blnZjLock = False AndAlso CxFs <> "娱乐词句竞猜" Then
                    kkrec = New Rectangle(100, 120, w - 200, h - 130)
                    shdcg.DrawImage(My.Resources.注册边框, 90, 100, w - 180, h - 100)
                    ' Under 5 gives 16 points, under 10 gives 13, otherwise 11.
                    If word.zjhs < 5 Then
                        shdcg.DrawString(word.zj, New Font("宋体", 16, FontStyle.Bold), Brushes.Blue, kkrec, sz)
                    ElseIf word.zjhs < 10 Then
                        shdcg.DrawString(word.zj, New Font("宋体", 13, FontStyle.Bold), Brushes.Blue, kkrec, sz)
                    Else
                        shdcg.DrawString(word.zj, New Font("宋体", 11, FontStyle.Bold), Brushes.Blue, kkrec, sz)
                    End If
                End If

                ' Spinner frames 0 to 7 advance 0.7 per pass while a picture is being fetched.
                If SeekImgRun Then
                    strTurn += 0.7
                    If CInt(strTurn) > 7 Then strTurn = 0
                    frmdim = New FrameDimension(strProg.FrameDimensionsList(0))
                    strProg.SelectActiveFrame(frmdim, strTurn)
                    shdcg.DrawImage(strProg, w \ 2, h \ 2, 15, 15) '画转圈图
                End If
            End If
ShowSS:
            ' hb reaches the panel only here, in one DrawImageUnscaled call.
            If blnDmtms Then      ' 最有词句竞猜无优化有时针标闪烁，有泪时有图片保留痕迹
                gend.DrawImageUnscaled(hb, 0, 0)
            Else
                If CxFs = "娱乐词句竞猜" Then
                    gend.DrawImageUnscaled(hb, 0, 0)   '在跑马灯时切换到娱乐查询
                Else
                    Exit Do
                End If
            End If
            ' The 40 ms pause caps the loop at about 25 passes per second.
            Thread.Sleep(40)
        Loop
    End Sub

    ''' <summary>
    ''' Plays a file from the music folder without waiting; a missing file plays nothing.
    ''' </summary>
    Friend Sub subSoundPlay(ByVal strSoundName As String)
        Dim strLJ As String
        Dim mySoundPlayer As New SoundPlayer
        strLJ = DirPath & "\music\" & strSoundName
        If File.Exists(strLJ) Then
            mySoundPlayer.SoundLocation = strLJ
            mySoundPlayer.Load()
            mySoundPlayer.Play()
        End If
    End Sub

    ''' <summary>
    ''' WebClient whose progress and completion events drive MeNet's progress bar for
    ''' DownBackImgForUrl.
    ''' </summary>
    Private WithEvents myWebclient As New Net.WebClient
    Private Sub myWebclient_DownloadProgressChanged(ByVal sender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles myWebclient.DownloadProgressChanged
        MeNet.ProgressBar1.Value = e.ProgressPercentage
    End Sub

    ''' <summary>
    ''' On success the bar is reset and hidden; on error the message goes to MeNet's status item and
    ''' the bar stays.
    ''' </summary>
    Private Sub myWebclient_DownloadFileCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs) Handles myWebclient.DownloadFileCompleted
        If e.Error Is Nothing Then
            MeNet.ProgressBar1.Value = 0
            MeNet.ProgressBar1.Visible = False
        Else
            MeNet.mnuText.Text = e.Error.Message
        End If
    End Sub

    ''' <summary>
    ''' Starts the download and returns at once; the two handlers above report progress and the end.
    ''' </summary>
    Friend Sub DownBackImgForUrl(ByVal url As String, ByVal bdFile As String)
        MeNet.ProgressBar1.Value = 0
        MeNet.ProgressBar1.Visible = True
        myWebclient.DownloadFileAsync(New Uri(url), bdFile)
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub
End Class
