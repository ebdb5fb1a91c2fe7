' Handles startup, shutdown and list and grid interaction for the network form. On load it stacks
' the progress bar, radio buttons and labels inside LabelFgt and loads the character table into
' arrDzlb. When netLink is set, it also opens the home page and starts GetSjBackImg on another
' thread. Choosing an entry in the owner-drawn ListBox4 replaces backImg under blnBackLock, looks
' up word.cm online, or opens a page in an external browser. Closing clears shared flags and ends
' the process, and hovering over grid text highlights it.
Imports System.Web
Imports System.ComponentModel
Imports System.IO
Imports System.Text
Imports System.Threading
Imports System.Drawing.Imaging

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    Private Sub FormNet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '销毁剩下的图片
        backImgUrl = Nothing
        backImgUrlChange = Nothing

        mnuText.Enabled = False
        LabSeek.Enabled = False
        ' ProgressBar1 moves into LabelFgt and is sized to fill it, and BringToFront keeps it
        ' above the radio buttons and labels placed in the same container below.
        With ProgressBar1
            .Parent = LabelFgt '父容器
            .Size = LabelFgt.Size
            .Location = New Point(0, 0)
            .BringToFront() '置于最上面
        End With

        ' Each control joins LabelFgt at Top 0 to share the strip's single row; only Top is set,
        ' so Left stays as designed.
        RadYk.Parent = LabelFgt '父容器
        RadYk.Top = 0
        RadXk.Parent = LabelFgt '父容器
        RadXk.Top = 0

        LabelGxjg.Parent = LabelFgt
        LabelGxjg.Top = 0
        LabelZj.Parent = LabelFgt
        LabelZj.Top = 0
        LabelSy.Parent = LabelFgt
        LabelSy.Top = 0
        LabelZy.Parent = LabelFgt
        LabelZy.Top = 0
        LabelFy.Parent = LabelFgt
        LabelFy.Top = 0
        LabelJy.Parent = LabelFgt
        LabelJy.Top = 0
        LabelWj.Parent = LabelFgt
        LabelWj.Top = 0

        ' Manual start position lets the Top and Left values take effect, and MeNet gets two
        ' thirds of SH, so 1080 gives 720.
        Me.StartPosition = FormStartPosition.Manual
        Me.Top = 0
        Me.Left = 0
        MeNet.Height = 2 * SH / 3

        '记录结果树
        TreeView1.HideSelection = False
        TreeView1.SelectedNode = Nothing

        MeNet.Cursor = New Cursor(DhGb)

        ' netLink decides between loading the home page in the hidden browser and showing a blank
        ' page with LabelWj disabled.
        If netLink = True Then
            WebBrowser1.Visible = False
            Dim MainHome As String = "http://www.maker-site.example/telvivik/telvivik_main.htm"
            WebBrowser1.Navigate(MainHome)
        Else
            WebBrowser1.Navigate("about:blank")
            WebBrowser1.Visible = False
            LabelWj.Enabled = False
        End If

        '读取汉字词典
        Dim tmpDzk As String = DirPath & "data\ckdz.db"
        ' The file is read as GB2312 text in one pass and split into one element per character, so
        ' a three-character file fills indices 0 to 2.
        If File.Exists(tmpDzk) Then
            Dim r As New StreamReader(tmpDzk, Encoding.GetEncoding("gb2312"))
            Dim d1 As String = r.ReadToEnd
            r.Close()
            ReDim arrDzlb(d1.Length - 1)
            For ii As Integer = 0 To d1.Length - 1
                arrDzlb(ii) = d1.Chars(ii)
            Next
        Else
            ' A missing table is fatal: after the message, End stops the application.
            Beep()
            MsgBox("数据库【ckdz.db】损坏，请重新安装！", MsgBoxStyle.Information, "提示")
            End
        End If

        '获取背景图片
        Dim c As Threading.Thread
        ' GetSjBackImg runs on its own thread only when online, so loading finishes without
        ' waiting for it; the thread is never joined.
        If netLink = True Then
            c = New Threading.Thread(AddressOf GetSjBackImg)
            c.Start()
        End If
    End Sub

    ''' <summary>
    ''' After the flags are cleared and MeImg and the form are disposed, End terminates the
    ''' application, so closing this form exits the program.
    ''' </summary>
    Friend Sub FormNet_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        SeekImgRun = False
        FormGame.blnCjpd = False
        '窗体在结束前释放：结束时由终结器释放的菜单输入框会重排已释放的字体而出错
        MeImg.Dispose() : Dispose()
        End
    End Sub

    Private Sub ListBox4_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles ListBox4.DrawItem
        Dim tmpNum As Int16
        tmpNum = ListBox4.Items.Count
        ' With no items the handler returns before even the background is painted.
        If tmpNum = 0 Then Exit Sub

        Dim tmpArr(tmpNum - 1), ArrColor(tmpNum - 1) As Object
        ListBox4.Items.CopyTo(tmpArr, 0)
        ' Even rows get Aqua text and odd rows White, so index 4 is Aqua and index 5 is White.
        For i As Integer = 0 To tmpNum - 1 '设置颜色
            If i Mod 2 = 0 Then
                ArrColor(i) = Color.Aqua
            Else
                ArrColor(i) = Color.White
            End If
        Next i
        ListBox4.Items.CopyTo(tmpArr, 0)
        Dim rect1 As New RectangleF(e.Bounds.X, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height)
        Dim rect As New Rectangle(e.Bounds.X, e.Bounds.Y + 0, e.Bounds.Width, e.Bounds.Height)

        Dim s As New StringFormat
        s.Alignment = StringAlignment.Center

        ' The background is painted before the Index check, so a slot with index -1 is still
        ' cleared.
        e.DrawBackground()
        If e.Index = -1 Then Exit Sub

        ' A font and brush are created for every item drawn, coloured from ArrColor, and disposed
        ' straight after.
        Dim itemFont As New Font("宋体", 9), itemBrush As New SolidBrush(ArrColor(e.Index))
        e.Graphics.DrawString(tmpArr(e.Index), itemFont, itemBrush, rect)
        itemFont.Dispose() : itemBrush.Dispose()

    End Sub

    Private Sub ListBox4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox4.SelectedIndexChanged
        If ListBox4.Items.Count = 0 Then Exit Sub
        ' Both guards stop the lookup when the list is empty or has no selection.
        If ListBox4.SelectedIndex < 0 Then Exit Sub
        Dim tmp As String = ListBox4.Items(ListBox4.SelectedIndex)
        ' tmpHome keeps this default unless a case changes it, so unmatched labels open this
        ' address; the background cases set it to Nothing so no browser opens.
        Dim tmpHome As String = "http://www.maker-site.example/"

        If tmp <> "----------" Then
            Dim oldW, oldH As Integer
            Select Case tmp
                Case "缺省背景"
                    ' blnBackLock stays raised while backImg is replaced, so readers of the flag
                    ' can tell a swap is under way.
                    blnBackLock = True
                    backImg = My.Resources.csfg
                    blnBackLock = False
                    tmpHome = Nothing
                Case "黑色背景"
                    blnBackLock = True
                    Dim tmpWhitefile As String = DirPath & "pic\black.jpg" '生成空白文件
                    ' The file is created only if absent, as a 20 by 20 24-bit bitmap, and its
                    ' path goes to backImgBdPath.
                    If File.Exists(tmpWhitefile) = False Then
                        Dim tmpBmp As New Bitmap(20, 20, PixelFormat.Format24bppRgb)
                        tmpBmp.Save(tmpWhitefile)
                        tmpBmp.Dispose()
                    End If
                    backImgBdPath = tmpWhitefile
                    oldW = MeGame.Panel1.Width
                    oldH = MeGame.Panel1.Height
                    backImg = New Bitmap(tmpWhitefile)
                    ' Stretched to Panel1's size, for example 20×20 up to 800×600. The file's bitmap
                    ' is then released.
                    Dim whiteImg As Bitmap = backImg
                    backImg = New Bitmap(whiteImg, New Size(oldW, oldH)) : whiteImg.Dispose()
                    blnBackLock = False
                    tmpHome = Nothing
                Case "网络解释"
                    ' The lookup needs a non-empty word.cm, blnReg and netLink; a failed
                    ' registration or network check leaves its reason in mnuText.
                    If word.cm = Nothing Or word.cm = "" Then Exit Sub
                    If blnReg = False Then
                        mnuText.Text = "未注册时用IE人工搜索！"
                        Exit Sub
                    End If
                    If netLink = False Then
                        mnuText.Text = "当前网络有问题！"
                        Exit Sub
                    End If
                    Dim wd As String
                    ' The word is URL-encoded from GB2312 bytes and then upper-cased, so an escape
                    ' such as %b0 becomes %B0.
                    wd = HttpUtility.UrlEncode(word.cm, Encoding.GetEncoding("GB2312")).ToUpper
                    Try
                        Dim webAddress As String = "http://dict.baidu.com/s?wd=" & wd & "&tn=dict"
                        ' The browser is driven through COM automation, and any failure to create
                        ' or navigate it is ignored.
                        Dim objIeNew As Object = CreateObject("INTERNETEXPLORER.APPLICATION")
                        With objIeNew
                            .Navigate(webAddress)
                            .Visible = True
                        End With
                    Catch ex As Exception
                    End Try
                    ' Exit Sub keeps the shared navigation below from also opening tmpHome.
                    Exit Sub
                Case "主页"
                    tmpHome = "http://www.maker-site.example/"
                Case "软件"
                    tmpHome = "http://www.maker-site.example/design.aspx"
                Case "帮助"
                    tmpHome = "http://www.maker-site.example/telvivik/telvivik_help.htm"
                Case "百度"
                    tmpHome = "http://www.baidu.com/"
                Case "谷歌"
                    tmpHome = "http://www.google.com.hk/"
                Case "新浪网"
                    tmpHome = "http://www.sina.com.cn/"
                Case "腾讯网"
                    tmpHome = "http://www.qq.com/"
                Case "凤凰网"
                    tmpHome = "http://www.ifeng.com/"
                Case "淘宝网"
                    tmpHome = "http://www.taobao.com/"
                Case "优酷网"
                    tmpHome = "http://www.youku.com/"
                Case "雄狮战歌"
                    tmpHome = "http://www.maker-site.example/shbq55.aspx"
                Case "最后虎啸"
                    tmpHome = "http://www.maker-site.example/shbq70.aspx"
            End Select
            ' Any tmpHome still set opens in a new visible browser window, with COM errors
            ' ignored.
            If tmpHome <> Nothing Then
                Dim objIeNew As Object
                Try
                    objIeNew = CreateObject("INTERNETEXPLORER.APPLICATION")
                    With objIeNew
                        .Navigate(tmpHome)
                        .Visible = True
                    End With
                Catch ex As Exception
                End Try
            End If
        Else
            '词库编辑
            Dim tmpExcel As String = "E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\新总词库.xls"
            ' The separator entry opens FormMain for word-list editing only when a fixed local
            ' spreadsheet exists; otherwise an administrator-only notice appears.
            If File.Exists(tmpExcel) = False Then
                MsgBox("此系管理员使用！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            With New FormMain
                .Text = "编辑词库"
                .Show()
            End With
        End If
    End Sub

    Private Sub DataGridView1_CellMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        ' The "娱乐" and "娱乐词语魔方" modes get no hover highlighting.
        If CxFs = "娱乐" Or CxFs = "娱乐词语魔方" Then Exit Sub
        Dim RowIndex, ColumnIndex As Int16
        RowIndex = e.RowIndex
        ColumnIndex = e.ColumnIndex
        ' Any exception in the lookup or styling, such as from a header position with index -1, is
        ' swallowed by the empty Catch.
        Try
            Dim tmp As String = DataGridView1.Rows(RowIndex).Cells(ColumnIndex).Value
            Dim FontSize As System.Drawing.Font, WordSize As Size, SttLen As Int16
            FontSize = New Font("宋体", 9)
            '获取汉字大小
            WordSize = GetWordSize("汉", FontSize)
            SttLen = Len(tmp) * WordSize.Width
            If e.X > 0 And e.X < SttLen Then
                DataGridView1.Rows(RowIndex).Cells(ColumnIndex).Style.ForeColor = Color.Blue
                DataGridView1.Rows(RowIndex).Cells(ColumnIndex).Style.Font = New Font("宋体", 9, FontStyle.Bold)
                ' Static loads the handle from gbHand.cur once and reuses it on later moves.
                Static UserCuorsor As IntPtr = LoadCursorFromFile(DirPath & "gbHand.cur")
                DataGridView1.Cursor = New Cursor(UserCuorsor)
            Else
                ' Outside the text span the cell returns to oldWordColor, a regular 9-point font
                ' and the arrow cursor.
                DataGridView1.Cursor = Cursors.Arrow
                DataGridView1.Rows(RowIndex).Cells(ColumnIndex).Style.ForeColor = oldWordColor
                DataGridView1.Rows(RowIndex).Cells(ColumnIndex).Style.Font = New Font("宋体", 9)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
