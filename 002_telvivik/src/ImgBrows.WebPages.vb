' Runs a browser form that sits below the game window and sets the game panel's background or
' foreground picture, or plays a sound. The picture can come from a web image search, a generated
' thumbnail page or a local file. Each navigation ends in WebBrowser1_DocumentCompleted, which
' collects image URLs into ystUrl and hooks web_click to the page. A click resolves either a
' result index or an image src and passes it to DownImgForUrl, which saves the file and loads it
' into the shared image fields. Throughout, mnuBjQj.Text chooses background or foreground and
' mnuDtJt.Text chooses animated or static loading. Both page builders write the same local HTML
' file, so the latest build is the one shown.
Imports System.IO
Imports System.Net
Imports System.Text
Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns one shared instance. A new form is created whenever none exists or the previous one
    ''' was disposed on closing, so callers can reach the form again after it has been closed.
    ''' </summary>
    Public Shared ReadOnly Property Itself() As ImgBrows
        Get
            If _Itself Is Nothing OrElse _Itself.IsDisposed Then
                _Itself = New ImgBrows
            End If
            Return _Itself
        End Get
    End Property

    '手工配置媒体：窗口放在游戏窗体下方，打开当前词目的找图页
    Private Sub ImgBrows_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The checked state of this menu item tracks whether the form is open; ImgBrows_Closing
        ' clears it again.
        MeNet.mnuCqbj.Checked = True
        ' The game window shrinks to two thirds of MeNet's height, and this form fills the rest
        ' below it. For example, MeNet.Height 900 gives the game 600 (integer division) and this
        ' form 300. The left edge moves left when needed so the form fits before SW.
        MeGame.Height = MeNet.Height * 2 \ 3
        '窗口至少保持设计宽度，菜单条才能全部显示
        Me.SetBounds(Math.Min(MeGame.Left, SW - Me.Width), MeGame.Top + MeGame.Height, Math.Max(MeGame.Width, Me.Width), MeNet.Height - MeGame.Height)
        ' Opens the current search URL; mnuRyt_Click sets curSeekUrl for the current word.
        WebBrowser1.Navigate(curSeekUrl)
    End Sub

    Private Sub ImgBrows_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' mnuComb_TextChanged stores move modes only from this point on, so text set while the
        ' form loads is ignored.
        blnImgBrowsStart = True
    End Sub

    Friend Sub ImgBrows_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        MeNet.mnuCqbj.Checked = False
        ' Gives the game window back the full MeNet height that ImgBrows_Load took away.
        MeGame.Height = MeNet.Height
    End Sub
    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As System.Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        Dim i, px, pos As Integer
        Dim nowurl As String
        Dim tppath As String
        Dim tp1 As ArrayList
        Dim tp2() As String
        Dim st As String
        ' A page with frames raises this event once per frame; only the event for the top
        ' document's own URL goes on.
        If e.Url <> CType(sender.Document.Url, Uri) Then
            Exit Sub
        End If
        ' The page number comes from the URL tail. For "...#pn=20" the last five characters are
        ' "pn=20", "=" is at position 3, and Val("20") sets BaiduTpStep to 20. For "...&s=0#pn=0"
        ' the tail is "#pn=0", which gives 0.
        nowurl = Strings.Right(e.Url.ToString, 5)
        px = InStr(nowurl, "=")
        BaiduTpStep = Val(Mid(nowurl, px + 1))
        Dim zdhtml As HtmlWindow
        zdhtml = MeImg.WebBrowser1.Document.Window
        Dim zdpoint As New Point(0, 150)
        zdhtml.ScrollTo(zdpoint)
        If WebBrowser1.ReadyState = WebBrowserReadyState.Complete Then
            ' Each completed document gets its own onclick hook to web_click.
            WebBrowser1.Document.AttachEventHandler("onclick", New System.EventHandler(AddressOf web_click))
        End If
        ' Sets BaiduTpArr to the {"thumbURL":" prefix only while it is still empty; later runs
        ' keep whatever value it holds.
        If BaiduTpArr = Nothing Then BaiduTpArr = "{" & Chr(34) & "thumbURL" & Chr(34) & ":" & Chr(34)
        tppath = WebBrowser1.Document.Body.InnerHtml
        ' The marker text is 11 characters long, so Mid starts just after it. When the marker is
        ' absent, InStr gives 0 and the text from the 11th character on is kept.
        tppath = Mid(tppath, InStr(tppath, "看看输入的文字是否有误") + 11)
        pos = InStr(tppath, "相关搜索")
        If pos > 4 Then
            ' Keeps pos - 4 characters, which drops the marker and the three characters before it.
            ' When the marker is missing or within the first four characters, the tail is left
            ' whole.
            tppath = Mid(tppath, 1, InStr(tppath, "相关搜索") - 4)
        End If
        ' Stops on the not-found text before ystUrl and the temp folder are touched, so the
        ' previous URL list stays in use.
        If InStr(tppath, "无法找到该页") > 0 Then
            Exit Sub
        End If
        ' Splitting on double quotes turns each quoted attribute value, including each absolute
        ' URL, into its own piece.
        tp2 = tppath.Split(Chr(34))
        tp1 = New ArrayList
        For i = 0 To UBound(tp2)
            st = Trim(tp2(i))
            If Strings.Right(st, 4).ToLower = ".jpg" OrElse Strings.Right(st, 5).ToLower = ".jpeg" Then
                pos = InStr(st, "gp=0")
                If pos < 1 And Mid(st, 1, 7) = "http://" Then
                    tp1.Add(st)
                    ' After each accepted URL the loop jumps 13 further pieces ahead before it
                    ' tests again.
                    i = i + 13
                End If
            ElseIf Strings.Right(st, 4) = ".gif" And Mid(st, 1, 7) = "http://" Then
                pos = InStr(st, "gp=0")
                If pos < 1 Then
                    tp1.Add(st)
                    i = i + 13
                End If
            End If
        Next i
        ' ystUrl is rebuilt in page order, so the number n that web_click reads from a link
        ' selects ystUrl(n). With no matches it becomes an empty array.
        ReDim ystUrl(tp1.Count - 1)
        For i = 0 To tp1.Count - 1
            ystUrl(i) = tp1(i)
        Next i
        '----清空图片库
        tppath = DirPath & "picture\tempImg"
        ' Empties picture\tempImg on every completed search page. Any deletion error ends the loop
        ' silently and leaves the remaining files.
        If IO.Directory.Exists(tppath) Then
            Try
                For Each tmpFile As String In My.Computer.FileSystem.GetFiles(tppath)
                    IO.File.Delete(tmpFile)
                Next
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub NewWindow2(ByRef ppDisp As Object, ByRef Cancel As Boolean)
        ' Sets Cancel, so no new browser window opens when this runs.
        Cancel = True ' 取消新窗口  
    End Sub

    Public Sub web_click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim tpe As String = WebBrowser1.Document.ActiveElement.TagName
        Dim chPath, tp As String
        Dim fnameNo As String
        ' Handles a click only when it leaves an anchor as the document's active element; all
        ' other clicks are ignored.
        If WebBrowser1.Document.ActiveElement.TagName = "A" Then
            Dim px As Integer
            chPath = WebBrowser1.Document.Links(0).GetAttribute("href")
            tp = WebBrowser1.Document.ActiveElement.InnerHtml
            ' A "pn:'" marker in the anchor's HTML carries a result index. For pn:'12', Val reads
            ' 12 and ystUrl(12) is downloaded under the name "12". An index past the end of the
            ' list reports a download failure instead.
            px = InStr(tp, "pn:'")
            If px > 0 Then '下一页全是图片可以作壁纸
                tp = Mid(tp, px + 4)
                Dim n As Integer = Val(tp)
                If (Not ystUrl Is Nothing) AndAlso ystUrl.Length > n Then
                    tp = ystUrl(n)
                    DownImgForUrl(tp, n.ToString)
                Else
                    MeNet.mnuText.Text = "图片下载失败！"
                End If
            Else
                Try
                    px = InStr(tp, "src")
                    If px > 0 Then
                        ' Without the marker, the anchor is read as a thumbnail: Mid skips the
                        ' five characters src=". The cut before "width" then drops the closing
                        ' quote and the space. For src="a/imageslt/p.jpg" width, "width" sits at
                        ' 19, so 16 characters are kept: a/imageslt/p.jpg.
                        tp = Mid(tp, px + 5) '----tp为图片地址
                        px = InStr(tp, "width")
                        If px > 3 Then
                            tp = Mid(tp, 1, px - 3)
                            ' Swapping imageslt back to imagezy undoes GetImgWebPage's thumbnail
                            ' change, so the full-size file is fetched. The file name joins
                            ' word.ID with the hash of that URL.
                            tp = Replace(tp, "imageslt", "imagezy", , , vbBinaryCompare)
                            fnameNo = word.ID & "-" & tp.GetHashCode.ToString
                            DownImgForUrl(tp, fnameNo)
                        End If
                    Else '----这是声乐文件
                        ' An anchor without src is taken as a music entry: its inner HTML is
                        ' appended to the fixed base URL and played, and the two MeNet labels are
                        ' enabled.
                        musicFile = "http://www.sample-host.example/AutoMv\music\" & tp
                        MyPlay.url = musicFile
                        MeNet.LabelSy.Enabled = True
                        MeNet.LabelZy.Enabled = True
                        MeNet.mnuText.Text = "声音缓冲！"
                    End If
                Catch ex As Exception
                    ' Exceptions that escape this branch, including errors from DownImgForUrl's
                    ' image loading, end in a beep and a message box.
                    Beep()
                    MsgBox("图片链接失败！", MsgBoxStyle.Information, "提示")
                End Try
            End If
        End If
    End Sub
    Private Sub DownImgForUrl(imgUrl As String, ByVal imgNo As String)
        MeNet.ProgressBar1.Visible = True
        ' The last four characters of the URL serve as the extension. The file is saved under
        ' DirPath's tempImg folder as imgNo plus that extension.
        Dim tfx As String = Strings.Right(imgUrl, 4)
        Dim webfilePath As String = DirPath & "tempImg\" & imgNo & tfx  '-----"图片序号-图片url的hash码.gif"
        Dim stmRes As IO.Stream = Nothing, newfile As FileStream = Nothing
        Try
            Dim req As HttpWebRequest
            Dim res As HttpWebResponse
            req = WebRequest.Create(imgUrl)
            res = req.GetResponse
            Dim totalLen As Long = res.ContentLength
            ' ContentLength is -1 when the server sends none; the bar then keeps its maximum,
            ' which the end of each call resets to 100.
            If totalLen > 0 Then MeNet.ProgressBar1.Maximum = totalLen

            stmRes = res.GetResponseStream

            newfile = New FileStream(webfilePath, FileMode.Create)
            ' by(1024) has indices 0 to 1024, so the response is copied in chunks of up to 1025
            ' bytes.
            Dim by(1024) As Byte
            Dim loadedByte As Long
            Dim k As Integer = stmRes.Read(by, 0, by.Length)
            loadedByte = 0
            While k > 0
                newfile.Write(by, 0, k)
                k = stmRes.Read(by, 0, by.Length)
                loadedByte = k + loadedByte
                ' The bar moves only while the running count stays within its maximum, which keeps
                ' Value in range.
                If loadedByte <= MeNet.ProgressBar1.Maximum Then MeNet.ProgressBar1.Value = loadedByte
            End While
            newfile.Close()
            stmRes.Close()
        Catch ex As Exception
            If stmRes IsNot Nothing Then stmRes.Close()
            ' On any failure both streams are closed and the partly written file is deleted; the
            ' Exists check below then reports the failure.
            If newfile IsNot Nothing Then newfile.Close() : File.Delete(webfilePath)
        End Try

        If IO.File.Exists(webfilePath) Then
            Dim dldImgInfo As New IO.FileInfo(webfilePath)
            ' Files of 3000 bytes or less are treated as failed downloads and deleted.
            If dldImgInfo.Length > 3000 Then
                '----设置为背景
                If mnuBjQj.Text = "背景" Then
                    ' blnBackLock stays True while backImg and Bjdhzs are replaced and is set back
                    ' to False afterwards.
                    blnBackLock = True
                    ' A copy is kept under the word's ID plus the extension. Copy errors are
                    ' ignored, and the image already loaded stays in place.
                    backImgBdPath = DirPath & "tempimg\" & word.ID.ToString & tfx
                    If mnuDtJt.Text = "动态" Then
                        backImg = New Bitmap(webfilePath)
                        ' The frame count along the first frame dimension separates animated
                        ' images from still ones. With more than one frame, the move text becomes
                        ' 原地不动, which mnuComb_TextChanged stores as backMoveWay. A single frame
                        ' narrower than the panel is stretched to the panel's size.
                        Dim fd As New Imaging.FrameDimension(backImg.FrameDimensionsList(0))
                        Bjdhzs = backImg.GetFrameCount(fd)
                        If Bjdhzs > 1 Then
                            mnuComb.Text = "原地不动"
                        ElseIf backImg.Width < MeGame.Panel1.Width Then
                            backImg = New Bitmap(backImg, MeGame.Panel1.Width, MeGame.Panel1.Height)
                        End If
                    Else
                        ' Static mode always counts one frame and loads the file through
                        ' GetImgForArray.
                        Bjdhzs = 1
                        backImg = GetImgForArray(webfilePath)
                    End If
                    Try
                        File.Copy(webfilePath, backImgBdPath, True)
                    Catch ex As Exception

                    End Try
                    blnBackLock = False
                Else  '----设置为前景
                    ' The foreground keeps both the source URL and the local path. blnforeLock
                    ' stays True while foreImg, foreimg0 and the placement values change.
                    foreImgWebPath = imgUrl
                    foreImgBdPath = webfilePath
                    blnforeLock = True
                    If mnuDtJt.Text = "动态" Then
                        foreImg = New Bitmap(webfilePath)
                        ' For GIF files, the bitmap's default transparent colour is made
                        ' transparent.
                        If tfx.ToLower = ".gif" Then foreImg.MakeTransparent()
                        foreimg0 = foreImg
                        fx = (MeGame.Panel1.Width - foreImg.Width) / 2
                        fy = (MeGame.Panel1.Height - foreImg.Height) / 2
                        fw = foreImg.Width
                        fh = foreImg.Height
                        Dim fd As New Imaging.FrameDimension(foreImg.FrameDimensionsList(0))
                        Qjdhzs = foreImg.GetFrameCount(fd)
                    Else
                        foreImg = GetImgForArray(webfilePath)
                        If tfx.ToLower = ".gif" Then foreImg.MakeTransparent()
                        foreimg0 = foreImg
                        fx = (MeGame.Panel1.Width - foreImg.Width) / 2
                        fy = (MeGame.Panel1.Height - foreImg.Height) / 2
                        fw = foreImg.Width
                        fh = foreImg.Height
                        Qjdhzs = 1
                    End If
                    blnforeLock = False
                End If
            Else
                Try
                    MeNet.mnuText.Text = "图片下载失败！"
                    File.Delete(webfilePath)
                Catch ex As Exception

                End Try
            End If
        Else
            Try
                MeNet.mnuText.Text = "图片下载失败！"
                File.Delete(webfilePath)
            Catch ex As Exception
            End Try
        End If
        MeNet.ProgressBar1.Visible = False
        ' Restoring the maximum to 100 gives the next download without ContentLength a known
        ' starting value.
        MeNet.ProgressBar1.Maximum = 100
    End Sub

    Private Sub mnuComb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuComb.TextChanged
        ' The move text is stored for whichever layer mnuBjQj names; any other mnuBjQj text stores
        ' nothing.
        If blnImgBrowsStart = False Then Exit Sub
        If mnuBjQj.Text = "背景" Then
            backMoveWay = mnuComb.Text
        ElseIf mnuBjQj.Text = "前景" Then
            foreMoveWay = mnuComb.Text
        End If
    End Sub
    Private Sub GetMusicWebPage(musicList As Array)
        Dim pagestr As String
        Dim pst As String
        Dim musicName As String
        ' Appending past the 102400-character maximum capacity raises ArgumentOutOfRangeException.
        Dim htmStr As New StringBuilder(2048, 102400)
        htmStr.Append("<html>" & vbCrLf)
        htmStr.Append("<head>" & vbCrLf)
        htmStr.Append("<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=gb2312" & Chr(34) & ">" & vbCrLf)
        htmStr.Append("<title>音乐浏览</title>" & vbCrLf)
        htmStr.Append("</head>" & vbCrLf)
        '----应用背景图片
        Try
            Dim bjPath As String = DirPath & "pic\webback.jpg"
            ' The background file is created from the embedded resource only when missing. If that
            ' fails, the body tag is skipped and the page has no background.
            If IO.File.Exists(bjPath) = False Then My.Resources.淡色背景.Save(bjPath)
            htmStr.Append("<body background=" & Chr(34) & "file:///" & bjPath & Chr(34) & ">" & vbCrLf)
        Catch ex As Exception

        End Try
        htmStr.Append("<p style=" & Chr(34) & "line-height: 200%" & Chr(34) & ">" & vbCrLf)
        ' Each music name becomes a link under the fixed music URL, opened in a _blank target.
        pst = "<a target=" & Chr(34) & "_blank" & Chr(34) & " href=" & Chr(34) & "http://www.sample-host.example/telvivik/music_sx/"
        pagestr = Nothing
        For i As Integer = 0 To musicList.Length - 1
            musicName = musicList(i)
            pagestr = pst & musicName & Chr(34) & ">" & musicName & "</a>&nbsp&nbsp&nbsp"
            htmStr.Append(pagestr)
        Next
        htmStr.Append("</p>" & vbCrLf)
        htmStr.Append("</body>" & vbCrLf)
        htmStr.Append("</html>" & vbCrLf)
        Dim fyspath As String = DirPath & "data\tphtm.htm"
        ' FileMode.Create replaces the previous page, which GetImgWebPage writes to the same path.
        Dim tpfs As New FileStream(fyspath, FileMode.Create)
        Dim tpst As New StreamWriter(tpfs, System.Text.Encoding.UTF8)
        tpst.Write(htmStr.ToString)
        tpst.Flush()
        tpst.Close()
        tpfs.Close()
        If File.Exists(fyspath) Then
            WebBrowser1.Navigate(fyspath)
        End If
    End Sub
    Private Sub GetImgWebPage()
        Dim pagestr As String
        Dim pst As String
        Dim htmStr As New StringBuilder(2048, 102400)
        htmStr.Append("<html>" & vbCrLf)
        htmStr.Append("<head>" & vbCrLf)
        htmStr.Append("<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=gb2312" & Chr(34) & ">" & vbCrLf)
        htmStr.Append("<title>图片浏览</title>" & vbCrLf)
        htmStr.Append("</head>" & vbCrLf)
        '----应用背景图片
        Try
            Dim bjPath As String = DirPath & "pic\webback.jpg"
            If IO.File.Exists(bjPath) = False Then My.Resources.淡色背景.Save(bjPath)
            htmStr.Append("<body background=" & Chr(34) & "file:///" & bjPath & Chr(34) & ">" & vbCrLf)
        Catch ex As Exception

        End Try
        htmStr.Append("<p>" & vbCrLf)
        ' Each thumbnail links back to this same local page. A click therefore reaches web_click
        ' as an anchor whose inner HTML holds the img src, which web_click turns into a download.
        pst = "<a href=" & Chr(34) & DirPath & "data\tphtm.htm" & Chr(34) & ">"
        pst = pst & "<img border=" & Chr(34) & "0" & Chr(34) & " src="
        For i As Integer = 0 To picfilelist.Count - 1
            pagestr = picfilelist(i)
            ' Each path is switched from imagezy to imageslt and drawn at 70 by 52 pixels;
            ' web_click reverses the swap.
            pagestr = Replace(pagestr, "imagezy", "imageslt", , , vbBinaryCompare)
            pagestr = pst & Chr(34) & pagestr & Chr(34) & " width=" & Chr(34) & "70" & Chr(34) & " height=" & Chr(34) & "52" & Chr(34) & "></a>"
            htmStr.Append(pagestr)
        Next
        htmStr.Append("</p>" & vbCrLf)
        htmStr.Append("</body>" & vbCrLf)
        htmStr.Append("</html>" & vbCrLf)
        Dim fyspath As String = DirPath & "data\tphtm.htm"
        Dim tpfs As New FileStream(fyspath, FileMode.Create)
        Dim tpst As New StreamWriter(tpfs, System.Text.Encoding.UTF8)
        tpst.Write(htmStr.ToString)
        tpst.Flush()
        tpst.Close()
        tpfs.Close()
        If File.Exists(fyspath) Then
            WebBrowser1.Navigate(fyspath)
        End If
    End Sub
    Private Sub GetPicPage(ByVal gjc1 As String, ByVal gjc2 As String)
        ' picfilelist is cleared first, so it holds only the current selection, which
        ' GetImgWebPage reads.
        picfilelist.Clear()
        Dim pinfo As String
        For i As Integer = 0 To imgTpList.Count - 1
            pinfo = imgTpList(i)
            ' Keeps an entry when its five characters starting at position 37 match gjc1 or gjc2.
            If Mid(pinfo, 37, 5) = gjc1 OrElse Mid(pinfo, 37, 5) = gjc2 Then
                picfilelist.Add(pinfo)
            End If
        Next
        ' An empty selection shows a message and leaves the current page in place.
        If picfilelist.Count > 0 Then
            GetImgWebPage()
        Else
            Beep()
            MsgBox("资源不存在！", MsgBoxStyle.Information, "提示")
        End If
    End Sub

    Private Sub mnuRyt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRyt.Click
        ' The word is URL-encoded as GB2312 bytes, and the search starts at s=0 and pn=0. Keeping
        ' the URL in curSeekUrl lets ImgBrows_Load reopen the same search.
        Dim sostr As String = System.Web.HttpUtility.UrlEncode(word.cm, System.Text.Encoding.GetEncoding("GB2312"))
        curSeekUrl = "http://image.baidu.com/i?lm=3&tn=baiduimage&ct=201326592&cl=2&word=" & sostr & "&s=0#pn=0"
        WebBrowser1.Navigate(curSeekUrl)
    End Sub
    Private Sub mnuBjt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBjt.Click
        Dim ofdBmp As New OpenFileDialog
        With ofdBmp
            .Filter = "Image Files | *.bmp;*.png;*.gif;*.jpeg;*.jpg"
            .Title = "打开图片"
            .InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyPictures
            .Multiselect = False  '----仅打开一个文件，并不使用文件列表 
            .CheckFileExists = True  '----检查文件是否存在，默认True 
        End With
        If ofdBmp.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        '----设置为背景
        Dim tpex As String
        ' Loads the chosen local file the same way DownImgForUrl loads a download, except that the
        ' file is used where it lies, with no copy and no GIF transparency.
        If mnuBjQj.Text = "背景" Then
            blnBackLock = True
            tpex = Strings.Right(ofdBmp.FileName, 4)
            backImgBdPath = ofdBmp.FileName
            If mnuDtJt.Text = "动态" Then
                backImg = New Bitmap(ofdBmp.FileName)
                Dim fd As New Imaging.FrameDimension(backImg.FrameDimensionsList(0))
                Bjdhzs = backImg.GetFrameCount(fd)
                If Bjdhzs > 1 Then
                    mnuComb.Text = "原地不动"
                ElseIf backImg.Width < MeGame.Panel1.Width Then
                    backImg = New Bitmap(backImg, MeGame.Panel1.Width, MeGame.Panel1.Height)
                End If
            Else
                Bjdhzs = 1
                backImg = GetImgForArray(ofdBmp.FileName)
            End If
            blnBackLock = False
        Else '----设置为前景
            foreImgBdPath = ofdBmp.FileName
            foreImgWebPath = foreImgBdPath
            blnforeLock = True
            If mnuDtJt.Text = "动态" Then
                foreImg = New Bitmap(ofdBmp.FileName)
                foreimg0 = foreImg
                fx = (MeGame.Panel1.Width - foreImg.Width) / 2
                fy = (MeGame.Panel1.Height - foreImg.Height) / 2
                fw = foreImg.Width
                fh = foreImg.Height
                Dim fd As New Imaging.FrameDimension(foreImg.FrameDimensionsList(0))
                Qjdhzs = foreImg.GetFrameCount(fd)
            Else
                foreImg = GetImgForArray(ofdBmp.FileName)
                foreimg0 = foreImg
                fx = (MeGame.Panel1.Width - foreImg.Width) / 2
                fy = (MeGame.Panel1.Height - foreImg.Height) / 2
                fw = foreImg.Width
                fh = foreImg.Height
                Qjdhzs = 1
            End If
            blnforeLock = False
        End If
    End Sub
    Private Sub mnuZwhc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwhc.Click
        Dim gjc1, gjc2 As String
        ' Picks the codes from the layer and animation menus: the background uses one code, the
        ' foreground two. GetPicPage then filters imgTpList by them.
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZHC"
            Else
                gjc1 = "BJZHC"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZHC"
                gjc2 = "QDZHC"
            Else
                gjc1 = "OJZHC"
                gjc2 = "QJZHC"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub

    Private Sub mnuZwsm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZwsm.Click
        Dim gjc1, gjc2 As String
        ' Makes the same choice as mnuZwhc_Click, but from the other code family.
        If mnuBjQj.Text = "背景" Then
            If mnuDtJt.Text = "动态" Then
                gjc1 = "BDZSM"
            Else
                gjc1 = "BJZSM"
            End If
            gjc2 = Nothing
        Else
            If mnuDtJt.Text = "动态" Then
                gjc1 = "ODZSM"
                gjc2 = "QDZSM"
            Else
                gjc1 = "OJZSM"
                gjc2 = "QJZSM"
            End If
        End If
        GetPicPage(gjc1, gjc2)
    End Sub
End Class
