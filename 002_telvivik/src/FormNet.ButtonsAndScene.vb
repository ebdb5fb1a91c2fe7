' Event handlers of the network form. Label buttons look up the current word on a web dictionary,
' play or clear a music file, and page through downloaded background pictures. Menu items open a
' picture search, delete the word's media file and toggle auto-save. The two paging handlers share
' FormGame.shrMjNo as a cursor into collDownUrl and cache each download as tempImg\N.jpg under
' DirPath. They then load the picture into backImg, redraw and copy it to image\<word.ID>.jpg.
' Failures either show a message in mnuText or end in an empty Catch.
Imports System.Xml
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the dictionary page for word.cm in a separate Internet Explorer window. In VB a string
    ''' compared with Nothing equals "", so both tests catch an unset or empty word. Registration is
    ''' checked before network state, so an unregistered user sees the registration message even
    ''' when offline.
    ''' </summary>
    Private Sub LabelWj_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelWj.Click
        If word.cm = Nothing Or word.cm = "" Then Exit Sub
        If blnReg = False Then mnuText.Text = "未注册时用IE人工搜索！" : Exit Sub

        If netLink = False Then mnuText.Text = "当前网络有问题！" : Exit Sub

        Dim word0, Url As String, ie As Object
        ' The word is percent-encoded as GB2312 bytes, and ToUpper turns the hex escapes into
        ' capitals, so %e4 becomes %E4.
        word0 = System.Web.HttpUtility.UrlEncode(word.cm, System.Text.Encoding.GetEncoding("GB2312")).ToUpper

        Try
            Url = "http://dict.baidu.com/s?wd=" & word0 & "&tn=dict"
            ' Late-bound COM automation; if IE cannot be created or navigated, the empty Catch
            ' makes the click do nothing.
            ie = CreateObject("INTERNETEXPLORER.APPLICATION")
            ie.Navigate(Url)
            ie.Visible = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LabelSy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelSy.Click
        ' musicFile <> Nothing is also False for "", so an empty path leaves the player untouched.
        If musicFile <> Nothing Then MyPlay.URL = musicFile
    End Sub

    Private Sub LabelZy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelZy.Click
        ' Counterpart of LabelSy_Click: clears the player's URL.
        MyPlay.URL = ""
    End Sub

#Region "界面上按钮触碰动画"
    ''' <summary>
    ''' Press effect: the label moves down to top 1 and one pixel right. MouseUp undoes it by
    ''' setting top back to 0, so this assumes the label rests at top 0.
    ''' </summary>
    Private Sub LabelZy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelZy.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelZy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelZy.MouseEnter
        sender.BackColor = Color.White
    End Sub
    Private Sub LabelZy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelZy.MouseLeave
        ' Restores the opaque resting color used by most labels here; MouseEnter sets white.
        sender.BackColor = Color.FromArgb(&HFF, &H45, &H4D, &H5E)
    End Sub
    Private Sub LabelZy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelZy.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelSy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelSy.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelSy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelSy.MouseEnter
        sender.BackColor = Color.White
    End Sub
    Private Sub LabelSy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelSy.MouseLeave
        sender.BackColor = Color.FromArgb(&HFF, &H45, &H4D, &H5E)
    End Sub
    Private Sub LabelSy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelSy.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelZj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelZj.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelZj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelZj.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelWj_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelWj.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelWj_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelWj.MouseEnter
        sender.BackColor = Color.White
    End Sub
    Private Sub LabelWj_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelWj.MouseLeave
        sender.BackColor = Color.FromArgb(&HFF, &H45, &H4D, &H5E)
    End Sub
    Private Sub LabelWj_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelWj.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this pair addresses LabelZj directly instead of going through
    ''' sender.
    ''' </summary>
    Private Sub LabelZj_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelZj.MouseEnter
        LabelZj.BackColor = Color.White
    End Sub
    Private Sub LabelZj_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelZj.MouseLeave
        LabelZj.BackColor = Color.FromArgb(&HFF, &H45, &H4D, &H5E)
    End Sub

    Private Sub LabSeek_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabSeek.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub
    Private Sub LabSeek_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabSeek.MouseUp
        ' Here top is decremented rather than reset to 0, so the label returns to whatever top it
        ' had before MouseDown set it to 1.
        sender.top = sender.top - 1
        sender.left = sender.left - 1
    End Sub
    Private Sub LabSeek_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabSeek.MouseEnter
        LabSeek.BackColor = Color.White
    End Sub
    Private Sub LabSeek_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabSeek.MouseLeave
        ' LabSeek rests on black instead of the shared ARGB color.
        LabSeek.BackColor = Color.Black
    End Sub

    Private Sub LabelFy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelFy.MouseDown
        sender.top = 1
        sender.left = sender.left + 1

    End Sub
    Private Sub LabelFy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFy.MouseEnter
        sender.BackColor = Color.White
    End Sub
    Private Sub LabelFy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelFy.MouseLeave
        sender.BackColor = Color.FromArgb(&HFF, &H45, &H4D, &H5E)
    End Sub
    Private Sub LabelFy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelFy.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub

    Private Sub LabelJy_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelJy.MouseUp
        sender.top = 0
        sender.left = sender.left - 1
    End Sub
    Private Sub LabelJy_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelJy.MouseDown
        sender.top = 1
        sender.left = sender.left + 1
    End Sub
    Private Sub LabelJy_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelJy.MouseEnter
        sender.BackColor = Color.White
    End Sub
    Private Sub LabelJy_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelJy.MouseLeave
        sender.BackColor = Color.FromArgb(&HFF, &H45, &H4D, &H5E)
    End Sub
#End Region

    ''' <summary>
    ''' Moves the cursor forward through collDownUrl, wrapping at the end. A cursor of 0 is first
    ''' made 1, so the first step lands on 2. With 3 URLs the cursor runs 1→2→3→1. Does nothing when
    ''' the list is empty, and first sets SeekImgRun to False.
    ''' </summary>
    Private Sub LabXybj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SeekImgRun = False
        If collDownUrl.Count = 0 Then Exit Sub
        If FormGame.shrMjNo = 0 Then FormGame.shrMjNo = 1
        FormGame.shrMjNo = FormGame.shrMjNo + 1
        If FormGame.shrMjNo > collDownUrl.Count Then FormGame.shrMjNo = 1
        MeNet.ProgressBar1.Visible = True
        MeNet.ProgressBar1.Value = 10
        ' The file name is the cursor value, so a picture already fetched for that position is
        ' reused and not downloaded again.
        Dim jpqFile As String = DirPath & "tempImg\" & FormGame.shrMjNo.ToString & ".jpg"
        If Not IO.File.Exists(jpqFile) Then
            Dim SavamStream As IO.Stream = Nothing, LocfsStream As IO.Stream = Nothing
            Try
                BackImgUrl = collDownUrl.Item(FormGame.shrMjNo)
                ' VB array bounds are inclusive, so this buffer holds 1025 bytes.
                Dim bytes(1024) As Byte
                Dim myRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(BackImgUrl)
                Dim myResponse As System.Net.HttpWebResponse = myRequest.GetResponse
                Dim file_Length As Long = myResponse.ContentLength
                ' When the server sends no length, ContentLength is -1 and the bar keeps its Maximum.
                If file_Length > 0 Then MeNet.ProgressBar1.Maximum = file_Length
                LocfsStream = myResponse.GetResponseStream         '获取数据流
                SavamStream = New IO.FileStream(jpqFile, IO.FileMode.Create) '创建新文件
                Dim iByteSize As Integer, ilLen As Long
                iByteSize = LocfsStream.Read(bytes, 0, bytes.Length)            '读取数据
                ' Copies the response in chunks until Read returns 0. A ProgressBar throws when
                ' Value exceeds Maximum, so the value is updated only while the running count
                ' stays within Maximum.
                Do While iByteSize > 0
                    SavamStream.Write(bytes, 0, iByteSize)                       '写入新文件
                    iByteSize = LocfsStream.Read(bytes, 0, bytes.Length)        '读取数据
                    ilLen = iByteSize + ilLen
                    If ilLen <= MeNet.ProgressBar1.Maximum Then MeNet.ProgressBar1.Value = ilLen
                Loop
                SavamStream.Close()
                LocfsStream.Close()
            Catch ex As Exception                                   '指向地址没有文件，或文件已被删除或改名
                ' A partial file is removed, so it is not taken for a cached picture later.
                If LocfsStream IsNot Nothing Then LocfsStream.Close()
                If SavamStream IsNot Nothing Then SavamStream.Close() : IO.File.Delete(jpqFile)
            End Try
        End If
        ' Runs whether the file was just downloaded or was already cached. After a failed download
        ' the partial file was deleted, so this step is skipped.
        If IO.File.Exists(jpqFile) Then
            Try
                backImg = GetImgForArray(jpqFile)
                backImg0 = backImg
                ' The panel takes pictureTextImg only after DrawPyCmCy has run against the new
                ' backImg.
                DrawPyCmCy()            '画三行文字
                MeGame.Panel1.BackgroundImage = pictureTextImg
                Dim trdBjReceive As New System.Threading.Thread(AddressOf BjImgUrlChange) '画布文件需要耗时，另线程执行该功能
                ' BjImgUrlChange runs on its own thread, so the copy and progress update below
                ' continue without waiting for it.
                trdBjReceive.Start()
                Dim tifFile As String = DirPath & "image\" & word.ID & ".jpg"       '保存背景图ID.JPG为本地文件
                ' Overwrites any earlier image\<word.ID>.jpg, so the word keeps the picture it was
                ' last paged to.
                IO.File.Copy(jpqFile, tifFile, True)
                MeNet.ProgressBar1.Value = 100
            Catch ex As Exception
            End Try
        End If
        ' Reached on every path after the empty-list check, so the bar never stays visible after
        ' an error.
        MeNet.ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Steps the cursor backward, wrapping below 1 to the last URL. Otherwise it downloads, caches,
    ''' loads and saves the picture exactly as LabXybj_Click does.
    ''' </summary>
    Private Sub LabSybj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SeekImgRun = False
        If collDownUrl.Count = 0 Then Exit Sub
        FormGame.shrMjNo = FormGame.shrMjNo - 1
        ' collDownUrl is read with 1-based indexes. With 3 URLs the sequence is 2→1→3.
        If FormGame.shrMjNo < 1 Then FormGame.shrMjNo = collDownUrl.Count
        MeNet.ProgressBar1.Visible = True
        ' The bar starts at 2 here but at 10 in LabXybj_Click; either way it is reset by the first
        ' chunk or set to 100 on success.
        MeNet.ProgressBar1.Value = 2
        Dim jpqFile As String = DirPath & "tempImg\" & FormGame.shrMjNo.ToString & ".jpg"
        If Not IO.File.Exists(jpqFile) Then
            Dim SavamStream As IO.Stream = Nothing, LocfsStream As IO.Stream = Nothing
            Try
                BackImgUrl = collDownUrl.Item(FormGame.shrMjNo)
                Dim bytes(1024) As Byte
                Dim myRequest As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(BackImgUrl)
                Dim myResponse As System.Net.HttpWebResponse = myRequest.GetResponse
                Dim file_Length As Long = myResponse.ContentLength
                If file_Length > 0 Then MeNet.ProgressBar1.Maximum = file_Length
                LocfsStream = myResponse.GetResponseStream         '获取数据流
                SavamStream = New IO.FileStream(jpqFile, IO.FileMode.Create) '创建新文件
                Dim iByteSize As Integer, ilLen As Long
                iByteSize = LocfsStream.Read(bytes, 0, bytes.Length)            '读取数据
                Do While iByteSize > 0
                    SavamStream.Write(bytes, 0, iByteSize)                       '写入新文件
                    iByteSize = LocfsStream.Read(bytes, 0, bytes.Length)        '读取数据
                    ilLen = iByteSize + ilLen
                    If ilLen <= MeNet.ProgressBar1.Maximum Then MeNet.ProgressBar1.Value = ilLen
                Loop
                SavamStream.Close()
                LocfsStream.Close()
            Catch ex As Exception                                   '指向地址没有文件，或文件已被删除或改名
                ' A partial file is removed, so it is not taken for a cached picture later.
                If LocfsStream IsNot Nothing Then LocfsStream.Close()
                If SavamStream IsNot Nothing Then SavamStream.Close() : IO.File.Delete(jpqFile)
            End Try
        End If
        If IO.File.Exists(jpqFile) Then
            Try
                backImg = GetImgForArray(jpqFile)
                backImg0 = backImg
                DrawPyCmCy()            '画三行文字
                MeGame.Panel1.BackgroundImage = pictureTextImg
                Dim trdBjReceive As New System.Threading.Thread(AddressOf BjImgUrlChange) '画布文件需要耗时，另线程执行该功能
                trdBjReceive.Start()
                Dim tifFile As String = DirPath & "image\" & word.ID & ".jpg"       '保存背景图ID.JPG为本地文件
                IO.File.Copy(jpqFile, tifFile, True)
                MeNet.ProgressBar1.Value = 100
            Catch ex As Exception
            End Try
        End If
        MeNet.ProgressBar1.Visible = False
    End Sub

    Private Sub RadYk_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadYk.CheckedChanged
        ' Only disables; unchecking RadYk does not enable LabelGxjg again here.
        If RadYk.Checked = True Then LabelGxjg.Enabled = False
    End Sub
    'web打开百度搜索
    Private Sub LabelWj_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same lookup as LabelWj_Click_1: it checks for a word, registration and network, then
        ' navigates IE to the GB2312-encoded query.
        If word.cm = Nothing Or word.cm = "" Then Exit Sub
        If blnReg = False Then mnuText.Text = "未注册时用IE人工搜索！" : Exit Sub

        If netLink = False Then mnuText.Text = "当前网络有问题！" : Exit Sub
        '************************************************************** 
        ' 用 IE 人工搜索
        '************************************************************** 
        Dim word0, Url As String, ie As Object
        word0 = System.Web.HttpUtility.UrlEncode(word.cm, System.Text.Encoding.GetEncoding("GB2312")).ToUpper

        Try
            Url = "http://dict.baidu.com/s?wd=" & word0 & "&tn=dict"
            ie = CreateObject("INTERNETEXPLORER.APPLICATION")
            ie.Navigate(Url)
            ie.Visible = True
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Opens a picture search for the current word in the ImgBrows window, first restoring MeGame
    ''' if it is minimized.
    ''' </summary>
    Private Sub mnuCqbj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCqbj.Click
        SeekImgRun = False
        If MeGame.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            MeGame.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If
        ' Unlike the dictionary lookup, this encoding is not uppercased.
        Dim word1 As String = System.Web.HttpUtility.UrlEncode(word.cm, System.Text.Encoding.GetEncoding("GB2312"))
        ' The URL is stored on the ImgBrows type before either branch runs. Only the already-open
        ' window is navigated explicitly below.
        ImgBrows.curSeekUrl = "http://image.baidu.com/i?lm=3&tn=baiduimage&ct=201326592&cl=2&word=" & word1 & "&s=0#pn=0"
        ' A closed ImgBrows window cannot be shown again, so a new borderless instance replaces
        ' it.
        If MeImg.IsDisposed Then
            MeImg = New ImgBrows
            MeImg.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            MeImg.Show()
        Else
            MeImg.WebBrowser1.Navigate(ImgBrows.curSeekUrl)
            MeImg.Show()
        End If
    End Sub
    '****复位***************将原始文件删除是不行的，因为样式参数已复位
    Private Sub mnuDele_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDele.Click
        ' Only a Yes answer proceeds; No leaves files and settings untouched.
        Dim result As Int16 = MsgBox("您真的要删除当前词目的媒体配置文件吗？", MsgBoxStyle.YesNo, "友情提示")
        If result = MsgBoxResult.Yes Then
            ' Only image\<ID>.tif is removed; the .jpg copies written by the paging handlers stay
            ' in place.
            Dim fpath As String = DirPath & "image\" & word.ID.ToString & ".tif"
            If IO.File.Exists(fpath) Then
                Try
                    IO.File.Delete(fpath)
                    ' Unchecks the auto-save menu and writes False for the same "图片自动保存" key, so
                    ' the menu and config.xml agree.
                    mnuSz_Save.Checked = False
                    '更新配置文件
                    Dim booReadOnly As Boolean = ModifyXml(DirPath & "data\config.xml", "图片自动保存", "title", False)
                    ' backImg, musicFile and the player URL are swapped while blnBackLock is True,
                    ' and it is released only after all three are changed.
                    blnBackLock = True
                    backImg = sjbackImg
                    musicFile = Nothing
                    MyPlay.URL = Nothing
                    blnBackLock = False
                    blnforeLock = True '再次显示独立文件
                    blnPartLock = True '再次显示背景文字
                    MeNet.mnuText.Text = "删除成功！"

                Catch ex As Exception
                    MeNet.mnuText.Text = "删除失败！"

                End Try
                ' Beeps whether the delete succeeded or failed; only a missing file stays silent.
                Beep()
            Else
                MeNet.mnuText.Text = "配置文件不存在！"
            End If
        End If
    End Sub

    Private Sub mnuSz_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSz_Save.Click
        ' Writes the menu item's checked state at click time to config.xml under "图片自动保存". The
        ' Boolean that ModifyXml returns picks the status message.
        Dim co As Boolean = mnuSz_Save.Checked
        Dim r As Boolean = ModFunction.ModifyXml(DirPath & "data\config.xml", "图片自动保存", "title", co)
        If r = True Then
            mnuText.Text = "设置成功！"
        Else
            mnuText.Text = "设置失败！"
        End If
    End Sub
End Class
