Imports System.Net
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Web
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Imports System.Text
Imports System.IO
Imports System.Math
Imports System.Xml
Imports System.Data
Imports System.Data.OleDb
Imports ICSharpCode.SharpZipLib.Zip
''' <summary>
''' Shared helpers that act directly on the MeNet and MeGame forms and on module-level state such as
''' word, DirPath, blnReg, CxFs and the image, particle and registration fields, so most members
''' depend on those being set up before they are called.
''' </summary>
Module ModSub
    ''' <summary>
    ''' Adds one TreeNode per element of arraylb, tagging each with n plus its index, so one batch
    ''' gets consecutive tags; for example n = 10 with three texts gives tags 10, 11 and 12. n = 0
    ''' means the nodes go in as roots; any other n adds them under the currently selected node.
    ''' </summary>
    Friend Sub fill_treeleaf(ByVal arraylb As System.Array, ByVal n As Byte)    '填充节点
        Dim strText As String
        Dim intLb As Integer
        Dim nd As System.Windows.Forms.TreeNode
        Dim shr As Integer
        Try
            For intLb = 0 To arraylb.Length - 1
                nd = New System.Windows.Forms.TreeNode    '创建一个新节点
                strText = arraylb(intLb)                  '节点显示的文字
                nd.Tag = n + intLb
                If n = 0 Then
                    nd.Text = strText
                    MeNet.TreeView1.Nodes.Add(nd)
                Else
                    ' The child count is read again on every pass and grows with each node added,
                    ' so the selected node is filled only up to arraylb.Length children; if it
                    ' already has two children and the array has three, only the first text is
                    ' added, and a fully populated node gets nothing, so selecting it again adds
                    ' no duplicates.
                    shr = MeNet.TreeView1.SelectedNode.Nodes.Count
                    If shr < arraylb.Length Then
                        nd.Text = strText
                        MeNet.TreeView1.SelectedNode.Nodes.Add(nd)
                    End If
                End If
            Next intLb
        Catch err As Exception
            ' Any exception, including a missing selected node when n is not zero, ends the loop
            ' early and is only reported in the status text; nodes added before the failure stay
            ' in the tree.
            MeNet.mnuText.Text = "节点载入错误！"
        End Try
    End Sub
    Friend Function NodeLevel(ByVal n As System.Windows.Forms.TreeNode) As Byte
        ' Depth is counted by walking Parent links up to a root, so a root node is level 1 and its
        ' direct children are level 2.
        NodeLevel = 1
        While (n.Parent IsNot Nothing)
            n = n.Parent
            NodeLevel = NodeLevel + 1
        End While
    End Function
    ''' <summary>
    ''' Only the cell values are blanked; rows, columns, sizes and styles stay as DrawSpaceGrid or
    ''' DrawSpaceGrid11 built them.
    ''' </summary>
    Friend Sub ClearDataGrid()     '清空grid数据
        Dim inti As Integer, intj As Integer
        For inti = 0 To MeNet.DataGridView1.RowCount - 1
            For intj = 0 To MeNet.DataGridView1.ColumnCount - 1

                MeNet.DataGridView1.Rows(inti).Cells(intj).Value = ""
            Next
        Next
    End Sub    '清空grid数据
    ''' <summary>
    ''' Unzips the archive at xmlFile into a sibling path named with .xml, then reads /pic/cminfor
    ''' from DirPath\image\ID.xml\ID.xml, which is built from word.ID rather than from xmlFile. It
    ''' fills word.py, word.cm and word.cy and returns the number of meaning segments through cyhs.
    ''' If the unzip fails or the XML is missing, nothing changes and cyhs keeps the caller's value.
    ''' </summary>
    Friend Sub GetCmdForXml(ByVal xmlFile As String, ByRef cyhs As Integer)
        Dim strFtpFile As String
        ' Replace changes every ".tif" in the path, not only the extension.
        strFtpFile = Replace(xmlFile, ".tif", ".xml")
        Dim blnJy As Boolean = ClsZip.UnZipFile(xmlFile, strFtpFile)
        If blnJy Then
            Try
                Dim intj As Integer, arrStr As String(), strCy As String() = Nothing
                Dim strPf As String, blnR As Boolean, cyStr As String = Nothing
                Dim xd As System.Xml.XmlDocument = New System.Xml.XmlDocument()
                Dim strXmlFile As String = DirPath & "image\" & word.ID & ".xml\" & word.ID & ".xml"
                If System.IO.File.Exists(strXmlFile) Then
                    xd.Load(strXmlFile)
                    Dim xn As XmlNode = xd.SelectSingleNode("/pic/cminfor")
                    Dim cmstr As String = xn.InnerText
                    ' cminfor must hold at least three "|"-separated fields; fewer fields throw
                    ' here, the exception is swallowed, and word keeps whatever fields were
                    ' assigned before the failure.
                    strCy = cmstr.Split("|")
                    word.py = strCy(0)
                    word.cm = strCy(1)
                    word.cy = strCy(2)
                    ' The meaning text is rebuilt by splitting on the opening bracket, trimming
                    ' each piece and putting the bracket back, with empty pieces dropped; for
                    ' example "【a 【 b" splits into "", "a " and " b" and becomes "【a【b".
                    strCy = word.cy.Split("【")
                    word.cy = ""
                    For intj = 0 To UBound(strCy)
                        If strCy(intj) <> "" Then
                            cyStr = "【" & Trim(strCy(intj))
                            word.cy = word.cy & cyStr
                        End If
                    Next intj
                    ' cyhs counts the split pieces including empty ones, so the example above
                    ' gives 3, one more than the number of brackets when the text starts with a
                    ' bracket.
                    cyhs = strCy.Length
                    ' When blnReg is False, the meaning is replaced by a fixed notice and cyhs is
                    ' forced to 2, except in the one CxFs mode named here.
                    If blnReg = False Then
                        If CxFs <> "娱乐词句竞猜" Then
                            word.cy = "词意因故未能显示！"
                            cyhs = 2
                        End If
                    End If
                End If
            Catch err As Exception
            End Try
        End If
    End Sub  '取得词意并分析
    ''' <summary>
    ''' Reads /pic/imginfor from the extracted XML and splits it on "|". At least 11 fields are
    ''' expected in this order: background extension, background frame count, background motion,
    ''' foreground extension, foreground frame count, "x,y", "w,h", foreground motion, particle
    ''' name, music file and user name. Fewer fields or a non-numeric count throw, and the swallowed
    ''' exception skips every later step, including loading the images and deleting the temporary
    ''' files.
    ''' </summary>
    Friend Sub GetTpForXml(ByVal xmlFile As String)  '从xml文件中提取图片
        Dim arrImgStr As String(), fNameStr As String
        Dim bcWidth As Single, bcHeight As Single, partHzs As Integer
        Dim tempXmlFile As String
        tempXmlFile = DirPath & "image\" & word.ID & ".xml\" & word.ID & ".xml"
        Try
            Dim xd As System.Xml.XmlDocument = New System.Xml.XmlDocument()
            xd.Load(tempXmlFile)
            Dim xn As XmlNode = xd.SelectSingleNode("/pic/imginfor")    '选择单个节点,取节点的值
            Dim cmstr As String = xn.InnerText                             '取节点的值
            arrImgStr = cmstr.Split("|")
            backImgBdPath = DirPath & "tempImg\" & word.ID.ToString & "." & arrImgStr(0)
            Bjdhzs = CInt(arrImgStr(1))
            backMoveWay = arrImgStr(2)
            foreImgBdPath = DirPath & "tempImg\fore" & word.ID.ToString & "." & arrImgStr(3)
            Qjdhzs = CInt(arrImgStr(4))
            fNameStr = arrImgStr(5)
            ' Mid up to InStr keeps the comma, and Val stops reading there, so "120,45" gives fx =
            ' 120 and fy = 45. Without a comma InStr is 0, so fx becomes 0 and fy takes the whole
            ' string; "120" gives fx = 0 and fy = 120.
            fx = Val(Mid(fNameStr, 1, InStr(fNameStr, ",")))
            fy = Val(Mid(fNameStr, InStr(fNameStr, ",") + 1))
            fNameStr = arrImgStr(6)
            fw = Val(Mid(fNameStr, 1, InStr(fNameStr, ",")))
            fh = Val(Mid(fNameStr, InStr(fNameStr, ",") + 1))
            foreMoveWay = arrImgStr(7)
            partName = arrImgStr(8)
            musicFile = arrImgStr(9)
            word.userName = arrImgStr(10)
            ' Music is treated as present only when the name contains a dot; the two labels are
            ' enabled then, and playback starts at once only when the auto-play menu item is
            ' checked.
            If InStr(musicFile, ".") > 0 Then
                MeNet.LabelSy.Enabled = True
                MeNet.LabelZy.Enabled = True
                If MeNet.mnuZdbfsy.Checked = True Then
                    MyPlay.URL = musicFile
                End If
            End If
            ' Particle arrays are sized to MeGame.Panel1, so that panel must already have its
            ' final size when this runs.
            bcWidth = MeGame.Panel1.Width : bcHeight = MeGame.Panel1.Height
            ' Only the literal tested here skips particles entirely; any other name sets the
            ' progress bar and clears blnPartLock, even if no Case below matches and no array is
            ' built.
            If partName <> "粒子" Then
                Select Case partName
                    Case "flower"
                        Call GetFlowerArr(bcWidth, bcHeight, 0)
                    Case "snow"
                        Call GetSnowArr(bcWidth, bcHeight)
                    Case "rain"
                        Call GetRainArr(bcWidth, bcHeight)
                    Case "leaf"
                        Call GetLeafArr(bcWidth, bcHeight)
                    Case "lover"
                        Call GetHeartArr(bcWidth, bcHeight)
                    Case "ball"
                        Call GetBallArr(bcWidth, bcHeight)
                    Case "fire"
                        Call GetFireArr(bcWidth, bcHeight)
                    Case "hxball"
                        Call GetHxBallArr(bcWidth, bcHeight)
                End Select
                MeNet.ProgressBar1.Value = 60
                blnPartLock = False
            End If
            ' The background is first taken from the XML itself; when there is more than one
            ' frame, it is replaced by the bitmap file at backImgBdPath under tempImg.
            backImg = getBackImgForXml(tempXmlFile)
            If Bjdhzs > 1 Then
                backImg = New Bitmap(backImgBdPath)
            End If
            blnBackLock = False
            ' The foreground is loaded only when its frame count is positive, and blnforeLock is
            ' cleared only if an image was actually obtained.
            If Qjdhzs > 0 Then
                foreImg = getForeImgForXml(tempXmlFile)
                If Qjdhzs > 1 Then
                    foreImg = New Bitmap(foreImgBdPath)
                End If
                If foreImg IsNot Nothing Then
                    blnforeLock = False
                End If
            End If
            Dim backXmlFile As String = Replace(xmlFile, ".tif", ".xml")
            ' Directory.Delete without the recursive flag throws when the directory still holds
            ' files, so the extracted XML inside it is deleted first.
            System.IO.File.Delete(tempXmlFile)
            System.IO.Directory.Delete(backXmlFile)
        Catch ex As Exception
        End Try
    End Sub     '从xml文件中提取图片
    ''' <summary>
    ''' Records the current network background URL for word.ID in data\img_url.xml, updating the
    ''' existing node or adding a new one together with jqm.
    ''' </summary>
    Friend Sub BjImgUrlChange()
        Dim blnP As Boolean, blnCz As Boolean
        Dim strImgXml As String, strUrl As String

        ' An empty BackImgUrl means the game is local, and a URL equal to BackImgUrlChange was
        ' already recorded by an earlier call, so neither case touches the file.
        If BackImgUrl = Nothing Then Exit Sub      '如果游戏是本机上的，BackImgUrl=Nothing
        If BackImgUrl = BackImgUrlChange Then Exit Sub
        strImgXml = DirPath & "data\img_url.xml"
        If Not System.IO.File.Exists(strImgXml) Then
            MsgBox("文件[img_url.xml]丢失，请重新安装！", MsgBoxStyle.Information, "友情提示")
            Exit Sub
        End If
        ' When the node exists, it is rewritten only if the stored title differs, which avoids a
        ' write when the value is already current.
        blnP = ModFunction.NodeHaveXml(strImgXml, word.ID)
        If blnP Then
            strUrl = ReadXml(strImgXml, word.ID, "title")             '读xml文件值
            If strUrl <> BackImgUrl Then
                blnCz = ModFunction.ModifyXml(strImgXml, word.ID, "title", BackImgUrl)   '修改xml文件值
            End If
        Else
            blnCz = ModFunction.AddNodeXml(strImgXml, word.ID, BackImgUrl, jqm)       '新增节点,值
        End If
        ' The cache is updated even if ModifyXml or AddNodeXml returned False, so the same URL is
        ' not tried again. The early exit for a missing file skips this line, so the next call
        ' retries.
        BackImgUrlChange = BackImgUrl
    End Sub   '将网络背景url替换成本地文件，并存放于img_url.xml
    ''' <summary>
    ''' Only the encoding names "utf-8" and "gb2312" are handled; any other value, or any download
    ''' error, returns an empty string, so an empty result cannot tell a failure from an empty page.
    ''' </summary>
    Function gethtml(ByVal u As String, ByVal bm As String) As String
        Dim mywc As New System.Net.WebClient
        Dim strHtml As String = ""
        Try
            If bm = "utf-8" Then
                strHtml = Encoding.UTF8.GetString(mywc.DownloadData(u))
            Else
                ' Encoding.Default is the system ANSI code page, so this decodes gb2312 correctly
                ' only where that is the active code page.
                If bm = "gb2312" Then
                    strHtml = Encoding.Default.GetString(mywc.DownloadData(u))
                End If
            End If
            Return strHtml
        Catch ex As Exception
            Return ""
        End Try
    End Function       '从网络下载网页源码
    Sub FileRename(ByVal souFile As String, ByVal desFile As String)
        If System.IO.File.Exists(souFile) Then
            If Not System.IO.File.Exists(desFile) Then
                Rename(souFile, desFile)
            Else
                System.IO.File.Delete(souFile)
            End If
        End If
    End Sub      '将源文件改为目标文件，源文件不存在则什么也不做，目标存在则删除源文件
    ''' <summary>
    ''' Draws the text centred across the screen width SW, with its top at half of SH, on a
    ''' translucent red box.
    ''' </summary>
    Sub WriteToTable(ByVal strWord As String)      '在桌面上写字
        Dim g As System.Drawing.Graphics
        Dim bsh3 As System.Drawing.SolidBrush
        Dim sf As System.Drawing.Font
        Dim pjz As System.Drawing.Rectangle
        Dim pjzhk As System.Drawing.Size
        Dim shrx As Short, shry As Short
        Dim d As IntPtr
        ' GetDC with no window handle gives a device context for the whole screen, so the drawing
        ' sits over every window and is lost when anything underneath repaints.
        d = GetDC(Nothing)
        g = Drawing.Graphics.FromHdc(d)
        sf = New Font("宋体", 14)
        pjzhk = ModFunction.GetWordSize(strWord, sf)
        bsh3 = New System.Drawing.SolidBrush(Color.FromArgb(200, 255, 0, 0))
        ' The conversion to Short rounds the result; for example, SW = 1024 and a 200-pixel-wide
        ' text give shrx = 412, and the box then starts at 407 and is 210 pixels wide.
        shrx = (SW - pjzhk.Width) / 2
        shry = SH / 2
        pjz = New System.Drawing.Rectangle(shrx - 5, shry - 5, pjzhk.Width + 10, pjzhk.Height + 5)
        g.FillRectangle(bsh3, pjz)
        bsh3 = New System.Drawing.SolidBrush(Color.Black)
        g.DrawString(strWord, sf, bsh3, shrx, shry)
        bsh3.Dispose() : sf.Dispose() : g.Dispose()
    End Sub
    ''' <summary>
    ''' Returns a new bitmap holding a copy of myBitmapIn with myWord drawn on it, using layered
    ''' offset passes for an outline or shadow and a final pass filled with picture pixels. The
    ''' myFont passed in is always replaced by a size chosen from the pixel count.
    ''' </summary>
    Function DrawWordImg(ByVal myBitmapIn As System.Drawing.Bitmap, ByVal myWord As String, ByVal myFont As System.Drawing.Font, ByVal myPoint As System.Drawing.Point, ByVal blnNx As Boolean) As System.Drawing.Bitmap
        Dim g As Graphics, w As Integer, h As Integer, myBm As System.Drawing.Bitmap
        Dim bm As System.Drawing.Bitmap, g2 As Graphics
        Dim TxFont As System.Drawing.Font, sh2 As System.Drawing.Brush
        Dim myBrush As TextureBrush
        Dim myBrush1 As System.Drawing.Brush, myBrush2 As System.Drawing.Brush
        Dim stringSize As SizeF, W_bm As Integer, H_bm As Integer
        Dim srcRect As System.Drawing.Rectangle, destRect As System.Drawing.Rectangle
        Dim W1 As Integer, H1 As Integer, X As Integer, Y As Integer
        Dim pix As Int32 = myBitmapIn.Width * myBitmapIn.Height
        ' Up to 288000 pixels, for example 600×480, gives size 20; up to 480000, for example
        ' 800×600, gives 30; anything larger gives 40. A 640×480 image has 307200 pixels and gets
        ' 30.
        If pix <= 288000 Then
            myFont = New System.Drawing.Font("隶书", 20)
        Else
            If pix <= 480000 Then
                myFont = New System.Drawing.Font("隶书", 30)
            Else
                myFont = New System.Drawing.Font("隶书", 40)
            End If
        End If
        X = myBitmapIn.Width : Y = myBitmapIn.Height
        myBm = New Bitmap(X, Y)
        g = Graphics.FromImage(myBm)
        stringSize = g.MeasureString(myWord, myFont)      '获取字符串的宽和高
        sh2 = Brushes.Black
        myBrush1 = System.Drawing.Brushes.White : myBrush2 = New System.Drawing.SolidBrush(Color.FromArgb(80, 255, 255, 255))
        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias   ' 采用高质量文字消除锯齿 
        g.DrawImage(myBitmapIn, 0, 0, X, Y)
        ' The text is placed 30 pixels to the right of myPoint. X and Y stop meaning the image
        ' size here, which is why the copy above uses them first.
        X = myPoint.X + 30 : Y = myPoint.Y
        ' Without blnNx, translucent white at +2, white at +1 and black at −2 build a raised
        ' outline. With blnNx, only translucent white at −1 and black at +2 are drawn, which gives
        ' a simpler shadow.
        If blnNx = False Then
            g.DrawString(myWord, myFont, myBrush2, X + 2, Y + 2)
            g.DrawString(myWord, myFont, myBrush1, X + 1, Y + 1)
            g.DrawString(myWord, myFont, sh2, X - 2, Y - 2)
        Else
            g.DrawString(myWord, myFont, myBrush2, X - 1, Y - 1)
            g.DrawString(myWord, myFont, sh2, X + 2, Y + 2)     '用黑色写出
        End If
        W1 = stringSize.Width : H1 = stringSize.Height
        destRect = New System.Drawing.Rectangle(0, 0, W1, H1)
        ' The crop is taken from the original input at the text position and measured size, in
        ' whole pixels, so the last DrawString fills the letters with that part of the picture.
        srcRect = New System.Drawing.Rectangle(X, Y, W1, H1)
        bm = New System.Drawing.Bitmap(W1, H1)
        g2 = Graphics.FromImage(bm)
        g2.DrawImage(myBitmapIn, destRect, srcRect, System.Drawing.GraphicsUnit.Pixel)   '从图像中截取字符串同样大小的图像
        myBrush = New TextureBrush(bm)
        g.DrawString(myWord, myFont, myBrush, X, Y)
        DrawWordImg = myBm
        g.Dispose() : g = Nothing : g2.Dispose() : g2 = Nothing
    End Function      '在大图片绘制较大的字体并返回大图片
    ''' <summary>
    ''' Downloads netFile over FTP from a fixed remote directory into bdFile. Any existing bdFile is
    ''' kept as bdFile.bak, so it can be restored if the download is short or fails. Returns True
    ''' only when the downloaded file is at least fileSize bytes long.
    ''' </summary>
    Friend Function FtpDownFile(ByVal bdFile As String, ByVal netFile As String, ByVal fileSize As Integer) As Boolean
        Dim bakFile As String = Nothing, blnFtp As Boolean
        Try
            Dim myFtpAccess As FTPAccess
            myFtpAccess = New FTPAccess()
            blnFtp = myFtpAccess.Login()
            If Not blnFtp Then
                MsgBox("连接数据失败，不能下载，请另选时段进行！")
                Return False
            End If
            ' If the directory change fails, the connection is closed before returning; if the
            ' login fails, nothing was opened, so it just returns.
            blnFtp = myFtpAccess.ChangeDirectory("/wwwroot/qcmd")
            If Not blnFtp Then
                MsgBox("查找目录失败，不能下载，请另选时段进行！")
                myFtpAccess.CloseConnection() : myFtpAccess.QUIT()
                Return False
            End If
            ' bakFile stays Nothing unless bdFile already existed, and every later restore or
            ' cleanup step checks for that.
            If System.IO.File.Exists(bdFile) Then     '如果bdFile存在,先复制存在backFile中
                bakFile = bdFile & ".bak"
                If System.IO.File.Exists(bakFile) Then
                    System.IO.File.Delete(bakFile)
                End If
                System.IO.File.Copy(bdFile, bakFile, True)
            End If
            myFtpAccess.DownloadFile(netFile, bdFile, "true")   '开始下载
            myFtpAccess.CloseConnection()
            myFtpAccess.QUIT()
            Dim downInfo As New FileInfo(bdFile)                       '读取已下载文件的大小
            ' A file at least as long as fileSize counts as complete; for example, with fileSize
            ' 5000, a 4096-byte result is deleted and the backup is copied back.
            If downInfo.Length < fileSize Then                        '如果下载文件长度小于待下载文件大小，则删除，恢复，返回false
                MsgBox("下载错误,请重新启动或另选时段使用！", MsgBoxStyle.Information, "友情提示")
                System.IO.File.Delete(bdFile)
                If bakFile <> Nothing Then
                    System.IO.File.Copy(bakFile, bdFile, True)    '如果存在备份文件，恢复bdFile
                    System.IO.File.Delete(bakFile)       '删除备份文件
                End If
                Return False
            End If
            If bakFile <> Nothing Then
                System.IO.File.Delete(bakFile)
            End If

        Catch ex As Exception
            ' In a single-line If, both colon-separated statements belong to the Then part, so the
            ' restore and the backup deletion happen only when a backup exists.
            If bakFile <> Nothing Then System.IO.File.Copy(bakFile, bdFile, True) : System.IO.File.Delete(bakFile)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Streams the HTTP response for URL straight into Filename, which is created or overwritten.
    ''' Errors are not caught here and reach the caller.
    ''' </summary>
    Friend Sub DownFile(ByVal URL As String, ByVal Filename As String)    '下载按钮或回车下载文件
        Dim http As System.Net.HttpWebRequest
        Dim response As System.Net.HttpWebResponse
        Dim myStream As System.IO.Stream = Nothing
        Dim sStream As System.IO.Stream = Nothing
        Dim startBytes As Long
        Dim dataLenght As Long
        ' A VB array declared with upper bound 1024 holds 1025 bytes, so each read copies at most
        ' 1025 bytes.
        Dim buffer(1024) As Byte
        Dim I As Integer
        http = System.Net.WebRequest.Create(URL)
        ' The 5-second timeout is set before GetResponse, so it limits the wait for the response.
        http.Timeout = 5000       '设置连接时间为5秒
        response = http.GetResponse()
        dataLenght = response.ContentLength
        sStream = response.GetResponseStream()
        myStream = New System.IO.FileStream(Filename, System.IO.FileMode.Create)
        startBytes = 0
        I = sStream.Read(buffer, 0, buffer.Length)
        Do While (I > 0)
            myStream.Write(buffer, 0, I)
            I = sStream.Read(buffer, 0, buffer.Length)
        Loop
        myStream.Close()
        sStream.Close()
    End Sub   '下载按钮或回车下载文件
    ''' <summary>
    ''' Reads the whole response into one in-memory buffer and then writes it to saveFile in one
    ''' call.
    ''' </summary>
    Friend Sub FileDown(ByVal URL As String, ByVal saveFile As String)

        Dim request As HttpWebRequest = WebRequest.Create(URL)
        Dim resp As HttpWebResponse = request.GetResponse
        Dim respStream As Stream = resp.GetResponseStream()
        request.Timeout = 60 * 1000
        ' The buffer holds the larger of ContentLength and 2000000, plus one byte from the VB
        ' upper-bound rule. An unknown length (−1) gives 2000001 bytes, and anything past the
        ' buffer's size is not read.
        Dim b(Math.Max(resp.ContentLength, 2000000)) As Byte
        Dim count As Integer = b.Length()
        Dim pos As Integer = 0
        Dim n As Integer = 0
        ' Reading stops when the buffer is full or Read returns 0 at end of stream; pos then holds
        ' the byte count that gets written.
        While count > 0
            n = respStream.Read(b, pos, count)
            If (n = 0) Then
                Exit While
            End If
            pos = pos + n
            count = count - n
        End While
        Dim fs As New FileStream(saveFile, FileMode.Create, FileAccess.Write)
        fs.Write(b, 0, pos)
        respStream.Close()
        fs.Close()
    End Sub   '存储返回的文件为二进制
    ''' <summary>
    ''' Returns False only when InternetCheckConnection reports 0 for the fixed URL; any non-zero
    ''' result counts as connected.
    ''' </summary>
    Friend Function NetLinked() As Boolean
        Dim strUrl As String
        strUrl = "http://www.baidu.com"
        If ModFunction.InternetCheckConnection(strUrl, 1, 0) = 0 Then
            Return False
        End If
        Return True
    End Function    '检测是否连接了网络
    ''' <summary>
    ''' Rebuilds DataGridView1 from scratch with two columns of equal width. Unlike ClearDataGrid,
    ''' it throws away all earlier rows and columns.
    ''' </summary>
    Friend Sub DrawSpaceGrid(ByVal shrLineNum As Short, ByVal blnFull As Boolean)
        Dim I As Integer, j As Integer
        MeNet.DataGridView1.Columns.Clear()
        MeNet.DataGridView1.Rows.Clear()
        MeNet.DataGridView1.AllowUserToResizeColumns = False
        MeNet.DataGridView1.AllowUserToResizeRows = False
        MeNet.DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = Color.PaleTurquoise
        MeNet.DataGridView1.Columns.Add("c1", "c1")
        MeNet.DataGridView1.Columns.Add("c2", "c2")
        MeNet.DataGridView1.Columns(0).Width = MeNet.DataGridView1.Width / 2 - 2
        MeNet.DataGridView1.Columns(1).Width = MeNet.DataGridView1.Width / 2 - 2
        MeNet.DataGridView1.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.False
        MeNet.DataGridView1.Font = New System.Drawing.Font("宋体", 9)
        ' The loop runs from 0 to shrLineNum inclusive, so shrLineNum = 9 gives 10 rows, each 18
        ' pixels high.
        For I = 0 To shrLineNum
            MeNet.DataGridView1.Rows.Add()        '新增一行
            MeNet.DataGridView1.Rows(I).Height = 18
        Next I
        ' Clearing CurrentCell leaves the new grid with no highlighted cell.
        MeNet.DataGridView1.CurrentCell = Nothing
    End Sub   '添加Datagridview的行和列
    ''' <summary>
    ''' Rebuilds the grid as a single wrapped 240-pixel-high cell showing wz.
    ''' </summary>
    Friend Sub DrawSpaceGrid11(ByVal wz As String)
        ' The browser is shrunk by the same 240 pixels used for the row height below.
        MeNet.WebBrowser1.Height = MeNet.Panel_left.Height - 240
        MeNet.DataGridView1.Columns.Clear()
        MeNet.DataGridView1.Rows.Clear()
        MeNet.DataGridView1.RowsDefaultCellStyle.BackColor = Color.PaleTurquoise
        MeNet.DataGridView1.AllowUserToResizeColumns = False
        MeNet.DataGridView1.AllowUserToResizeRows = False
        MeNet.DataGridView1.Columns.Add("c1", "c1")
        MeNet.DataGridView1.Columns(0).Width = MeNet.DataGridView1.Width - 10
        MeNet.DataGridView1.Font = New System.Drawing.Font("宋体", 11)
        MeNet.DataGridView1.Rows.Add()        '新增一行
        MeNet.DataGridView1.Rows(0).Height = 240
        MeNet.DataGridView1.RowsDefaultCellStyle.WrapMode = DataGridViewTriState.True
        MeNet.DataGridView1.Rows(0).Cells(0).Value = wz
        MeNet.DataGridView1.CurrentCell = Nothing
    End Sub   '添加Datagridview的行和列
    ''' <summary>
    ''' Decrypts the .rar that sits beside fileName and unzips the result into DirPath\data\,
    ''' returning False at the first failing step.
    ''' </summary>
    Friend Function FileJmJys(ByVal fileName As String) As Boolean
        Dim impfilejm As String = Nothing, strRarFile As String
        Dim blnZip As Boolean, impFile As String
        Try
            strRarFile = Replace(fileName, ".mdb", ".rar")      '数据文件解密 
            ' The rar path is derived by text replacement; for example, C:\x\a.mdb becomes
            ' C:\x\a.rar. After JmjmFile, the code expects the output at C:\x\ame.rar.
            blnZip = ModFunction.JmjmFile(strRarFile, MyMm, "out")
            If blnZip = False Then
                Return False
            End If
            impfilejm = Replace(strRarFile, ".rar", "me.rar")
            blnZip = ClsZip.UnZipFile(impfilejm, DirPath & "data\")
            If blnZip = False Then
                Return False
            End If
        Catch ex As Exception
            If System.IO.File.Exists(impfilejm) Then System.IO.File.Delete(impfilejm)
            Beep()
            Return False
        End Try
        Return True
    End Function    '解压某一目录下的文件
    ''' <summary>
    ''' Runs sql against a decrypted temporary copy of the database. It copies the .db that sits
    ''' beside dataName into DirPath\tempImg\, decrypts it with JmjmFile, copies the result to a
    ''' .mdb name and queries that. The result goes into MdbTable and MdbRow, and the temporary
    ''' files are deleted afterwards.
    ''' </summary>
    Function DataSeek(ByVal dataName As String, ByVal strTable As String, ByVal sql As String) As Boolean
        Dim impFile As String = dataName, strMdb As String = Nothing, tempFile As String = Nothing, impfilejm As String
        Dim mdbFileName As String = Nothing, blnZip As Boolean, tempPath As String
        Dim blnQuery As Boolean = True
        tempPath = DirPath & "tempImg\"
        Try
            If Not System.IO.Directory.Exists(tempPath) Then
                System.IO.Directory.CreateDirectory(tempPath)
            End If
            ' A missing .db sets the result to False but leaves blnQuery True, so the query block
            ' still runs and its outcome decides the return value.
            impFile = Replace(dataName, ".mdb", ".db")
            If System.IO.File.Exists(impFile) Then
                mdbFileName = Mid(impFile, InStrRev(impFile, "\") + 1)
                tempFile = tempPath & mdbFileName
                System.IO.File.Copy(impFile, tempFile, True)    '把数据文件复制到临时目录，并对临时的数据文件解密
                impFile = tempFile
                ' blnQuery is cleared only when decryption fails, which skips the query entirely.
                blnZip = ModFunction.JmjmFile(impFile, MyMm, "out")
                If blnZip = True Then
                    tempFile = Replace(impFile, ".db", "me.db")      '扩展名.db是解密后的文件
                    impFile = Replace(impFile, ".db", ".mdb")        '扩展名.mdb是去掉密码的数据库，扩展名.db是带密码的数据库文件
                    ' File.Copy without the overwrite flag throws if the .mdb name already exists;
                    ' the Catch then sets False, but blnQuery stays True.
                    System.IO.File.Copy(tempFile, impFile)        '把文件复制到临时目录，此文件已解密
                Else
                    DataSeek = False
                    blnQuery = False
                End If
            Else
                DataSeek = False
            End If
        Catch ex As Exception
            DataSeek = False
        End Try

        If blnQuery Then
            Try
                Dim mySet As DataSet = New DataSet
                Dim en As String = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = DB_PASSWORD_PLACEHOLDER;Data Source = " & impFile
                Dim mycn As OleDbConnection = New OleDbConnection(en) ' 创建一个默认数据库访问的连接  
                Dim myc1 As OleDbDataAdapter = New OleDbDataAdapter(sql, mycn) ' 定义一个数据库访问器  
                myc1.Fill(mySet, strTable)           '创建数据集表
                MdbTable = mySet.Tables(0)    '指定返回的表为记录集
                ' Rows(0) throws when the query returns no rows, so an empty result is reported as
                ' False, the same as a failed query.
                MdbRow = MdbTable.Rows(0)    '指定返回的记录行
                mycn.Close()
                DataSeek = True
            Catch ex As Exception
                DataSeek = False
            End Try
        End If

        ' Cleanup runs whatever happened above and removes the decrypted copy, the .mdb copy and
        ' the copied .db; File.Exists guards each delete, and any error here is ignored.
        Try
            If System.IO.File.Exists(tempFile) Then System.IO.File.Delete(tempFile)      '删除文件
            If System.IO.File.Exists(impFile) Then System.IO.File.Delete(impFile)
            impFile = tempPath & mdbFileName
            If System.IO.File.Exists(impFile) Then
                System.IO.File.Delete(impFile)
            End If
        Catch ex As Exception

        End Try
    End Function     '返回数据库中指定的数据集
    ''' <summary>
    ''' Turns the rows from DataSeek into strings in arrData. It returns False only when DataSeek
    ''' fails, and DataSeek also fails on an empty result.
    ''' </summary>
    Friend Function GetArrData(ByRef arrData As String(), ByVal strData As String, ByVal tableName As String, ByVal strSql As String) As Boolean
        Dim bool As Boolean, rowNum As Integer
        bool = DataSeek(strData, tableName, strSql)
        If bool Then
            rowNum = MdbTable.Rows.Count
            If rowNum > 0 Then
                ReDim arrData(rowNum - 1)
                ' In this one CxFs mode with table hzck, each entry is column 2 joined to column
                ' 0, followed by columns 1, 3 and 4 separated by commas.
                If CxFs = "趣味" And tableName = "hzck" Then
                    For I As Integer = 0 To rowNum - 1
                        MdbRow = MdbTable.Rows(I)
                        arrData(I) = MdbRow(2) & MdbRow(0) & "," & MdbRow(1) & "," & MdbRow(3) & "," & MdbRow(4)
                    Next
                Else
                    For I As Integer = 0 To rowNum - 1
                        MdbRow = MdbTable.Rows(I)
                        ' InStr here is case-sensitive, so only an uppercase "ID" in the SQL
                        ' selects the column 2 plus column 0 form; for a row ("a", "b", "c"), that
                        ' gives "ca" instead of "a".
                        If InStr(strSql, "ID") > 0 Then
                            arrData(I) = MdbRow(2) & MdbRow(0)
                        Else
                            arrData(I) = MdbRow(0)
                        End If
                    Next
                End If
                ' MdbTable's rows are cleared after copying, so MdbRow must not be used after this
                ' call.
                MdbTable.Rows.Clear()
            Else
                MeNet.mnuText.Text = "没有查到数据！"
                ' With no rows, arrData becomes a single empty element and the function still
                ' returns True.
                ReDim arrData(0)
                Return True
            End If
        Else
            MeNet.mnuText.Text = "基本数据查询失败！"
            Return False
        End If
        Return True
    End Function   '从数据集中取数据返回字符数组
    ''' <summary>
    ''' Sets every pixel whose alpha is above zero to alp and leaves fully transparent pixels as
    ''' they are; for example, with alp = 128, alpha 255 becomes 128 and alpha 0 stays 0. On any
    ''' error it returns the input image unchanged.
    ''' </summary>
    Friend Function DrawTransImage(ByVal inputImage As Image, ByVal alp As Byte) As System.Drawing.Image  '对图片加透明度，只对png透明图片有效。炸弹
        Dim myBitmap As Bitmap, bmData As BitmapData, myRectangle As Rectangle
        Dim brga As Byte(), iPtr As IntPtr, bytes, stride, i As Integer
        Dim w, h As Integer
        Try
            myBitmap = New Bitmap(inputImage)
            w = myBitmap.Width : h = myBitmap.Height

            myRectangle = New Rectangle(0, 0, w, h)
            ' Bits are locked in the bitmap's own pixel format, and the loop treats every fourth
            ' byte as alpha, which matches 32-bit ARGB layouts only.
            bmData = myBitmap.LockBits(myRectangle, ImageLockMode.ReadWrite, myBitmap.PixelFormat)
            iPtr = bmData.Scan0
            stride = bmData.Stride
            bytes = stride * h
            ReDim brga(bytes - 1)                 '前一个像素跳到下一个像素的跨度bmData.Stride, 等于宽乘3（对于24位图像)
            Marshal.Copy(iPtr, brga, 0, bytes)
            ' Stepping by 4 from 0 reads the alpha at offset 3 of each pixel, since 32-bit pixels
            ' are stored as blue, green, red, alpha.
            For i = 0 To brga.Length - 4 Step 4
                If brga(i + 3) > 0 Then
                    brga(i + 3) = alp
                End If
            Next
            Marshal.Copy(brga, 0, iPtr, bytes)
            myBitmap.UnlockBits(bmData)
            Return myBitmap
        Catch ex As Exception
            Return inputImage
        End Try
    End Function    '对图片加透明度，只对png透明图片有效。炸弹
    ''' <summary>
    ''' Reads netFile line by line into textArray and returns True on success. On any error it
    ''' returns False and leaves textArray as it was.
    ''' </summary>
    Friend Function NetFileReadToArray(ByVal netFile As String, ByRef textArray As String()) As Boolean
        Dim myColl As Collection = New Collection, I As Integer
        Dim myStream As Stream, myText As String
        Try
            Dim myWc As System.Net.WebClient, count As Integer
            myWc = New WebClient()
            myStream = myWc.OpenRead(netFile)
            myStream.ReadTimeout = 1000
            Dim myReader As New StreamReader(myStream)
            ' Reading stops at the first empty line as well as at end of stream, so lines after a
            ' blank line are never returned.
            Do While True
                myText = myReader.ReadLine()
                If myText = "" Or myText = Nothing Then
                    Exit Do
                End If
                myColl.Add(myText)
            Loop
            myStream.Close() : myReader.Close()
            count = myColl.Count
            ' The Collection is 1-based and the array is 0-based. With no lines, count is 0, ReDim
            ' makes an empty array, and the function still returns True.
            ReDim textArray(count - 1)
            For I = 1 To count
                textArray(I - 1) = myColl(I)
            Next I
            myColl.Clear()
            Return True
        Catch err As Exception
            Return False
        End Try
    End Function    '读取netFile文件的每一行并放到数组中
    ''' <summary>
    ''' Sets blnReg and winTitle. First a shared remote file can grant registered status to
    ''' everyone; otherwise a per-machine file named after jqm is looked up. Registration depends
    ''' only on whether the file can be opened, not on the line read from it. The local config.xml
    ''' flag records the last positive result.
    ''' </summary>
    Friend Sub RegCheck()
        Dim localTime As Date = Date.Now, blnCheck As Boolean
        Dim netRegFile As String, arrReg As String()
        Dim myStream As Stream
        netRegFile = "http://www.qcsite.example/telvivik/zcyh/mfq.txt "     '检查注册设置
        arrReg = Nothing
        blnCheck = NetFileReadToArray(netRegFile, arrReg)

        If blnCheck = True Then
            ' The first line is compared with the current year and the second with the current day
            ' of the month; a later year, or the same year with a day value at least today's day,
            ' grants registered status.
            If Val(arrReg(0)) > localTime.Year Then
                blnReg = True
            Else
                If Val(arrReg(0)) = localTime.Year Then
                    If Val(arrReg(1)) >= localTime.Day Then
                        blnReg = True
                    Else
                        blnReg = False
                    End If
                Else
                    blnReg = False
                End If
            End If
        Else
            blnReg = False
        End If
        ' When the shared check grants status, the title is set without the registered suffix and
        ' the per-machine lookup is skipped.
        If blnReg = True Then
            winTitle = "清词丽句 V" & NetBbh
            Exit Sub
        End If
        Dim url As String
        Dim myWc As System.Net.WebClient
        myWc = New WebClient()
        ' The machine ID is computed once and reused on later calls.
        If jqm = Nothing Then jqm = GetMachineId()
        '检测本机是否注册
        Try

            Dim blnUserWilling As String
            ' The config value is held as a String and converted to Boolean by the If below; text
            ' that is not a Boolean throws, and the outer Catch then sets blnReg to False.
            blnUserWilling = ReadXml(DirPath & "data\config.xml", "用户注册", "title")
            url = "http://www.qcsite.example/telvivik/zcyh/" & jqm & ".txt" '正式
            ' When config says registered, the per-machine file is checked once; if it cannot be
            ' opened, status is revoked and the flag is written back as False.
            If blnUserWilling Then
                Try
                    myStream = myWc.OpenRead(url)
                    myStream.ReadTimeout = 6000
                    Dim myReader As New StreamReader(myStream)
                    Dim strRe As String
                    strRe = myReader.ReadLine()
                    myStream.Close()
                    myReader.Close()
                    blnReg = True
                Catch ex As Exception
                    blnReg = False
                    Dim blnCz As Boolean
                    blnCz = ModifyXml(DirPath & "data\config.xml", "用户注册", "title", "False")
                End Try
            Else
                ' When config says not registered, the per-machine file is tried first and then
                ' the dj-suffixed one, and either success writes the flag as True.
                Try
                    myStream = myWc.OpenRead(url)
                    myStream.ReadTimeout = 5000
                    Dim myReader As New StreamReader(myStream)
                    Dim strRe As String
                    strRe = myReader.ReadLine()
                    myStream.Close()
                    myReader.Close()
                    blnReg = True
                    Dim blnCz As Boolean
                    blnCz = ModifyXml(DirPath & "data\config.xml", "用户注册", "title", "True")
                Catch ex As Exception
                    url = "http://www.qcsite.example/telvivik/zcyh/" & jqm & "dj.txt"
                    Try
                        myStream = myWc.OpenRead(url)
                        myStream.ReadTimeout = 5000
                        Dim myReader As New StreamReader(myStream)
                        Dim strRe As String
                        strRe = myReader.ReadLine()
                        myStream.Close()
                        myReader.Close()
                        blnReg = True
                        Dim blnCz As Boolean
                        blnCz = ModifyXml(DirPath & "data\config.xml", "用户注册", "title", "True")
                    Catch e As Exception
                        blnReg = False
                    End Try
                End Try
            End If
        Catch ex As Exception
            blnReg = False
        End Try
        ' The title suffix reflects the final blnReg, whichever branch set it.
        If blnReg = True Then
            winTitle = "清词丽句 V" & NetBbh & " - 注册版"
        Else
            winTitle = "清词丽句 V" & NetBbh & " - 试用版"
        End If
    End Sub       '检查本机是否注册
    ''' <summary>
    ''' Rebuilds imgTpList and a keyword index from a list of image file names. imgGjcList holds
    ''' sorted keywords, and imgPathList holds, at the same index, a comma-separated list of the
    ''' names that contain each keyword.
    ''' </summary>
    Friend Sub ReadImgToArray()
        Dim imgFile As String, blnColl As Boolean, arrText As String()
        Dim impImgFile As String, Txtm As String
        Dim arrGjc As String(), arrImgPath As String()
        Dim strName As String, intj As Integer, k As Integer, intk As Integer, intZm As Integer
        imgFile = DirPath & "data\imgb.rar"
        impImgFile = Replace(imgFile, ".rar", ".txt")
        ' Without imgb.rar, the lists are left as they were, not cleared.
        If Not System.IO.File.Exists(imgFile) Then
            Exit Sub
        End If
        Dim n, p As Integer, boolA As Boolean

        ' Decrypting and unzipping happen only when the text list is not already present.
        If Not System.IO.File.Exists(impImgFile) Then
            Try
                boolA = ModFunction.JmjmFile(imgFile, MyMm, "out")
                If boolA Then
                    Txtm = Replace(imgFile, ".rar", "me.rar")    '解压缩imgb.rar
                    boolA = ClsZip.UnZipFile(Txtm, DirPath & "data\")
                    System.IO.File.Delete(Txtm)
                End If
            Catch ex As Exception

            End Try
        End If
        arrText = Nothing
        If System.IO.File.Exists(impImgFile) Then
            blnColl = ModFunction.ReadFileToArray(impImgFile, arrText)
        Else
            blnColl = False
        End If
        ' File.Delete does nothing for a missing file, so this is harmless when extraction failed.
        ' The list is removed after every read, so the next call extracts it again.
        System.IO.File.Delete(impImgFile)
        imgTpList.Clear() : imgGjcList.Clear() : imgPathList.Clear()
        '开始建立图片搜索依据，每个图片名的"_"后的文字
        If blnColl Then
            Dim arrStr As String()
            For I As Integer = 0 To UBound(arrText)
                strName = arrText(I)
                imgTpList.Add(strName)
                intj = InStr(strName, "_")
                ' Each name must have a "." after its "_", because otherwise the length passed to
                ' Mid is negative and the call throws. A name without "_" uses the whole name.
                strName = Mid(strName, intj + 1) : intj = InStr(strName, ".") : strName = Mid(strName, 1, intj - 1)
                arrStr = strName.Split("-")
                For k = 0 To UBound(arrStr)
                    intj = imgGjcList.IndexOf(arrStr(k))
                    If intj >= 0 Then
                        imgPathList(intj) += "," & arrText(I)
                    Else
                        ' An existing keyword always gets the file appended, but a new keyword is
                        ' added only when Val gives 0, so purely numeric parts such as "3" never
                        ' become keywords.
                        If Val(arrStr(k)) = 0 Then
                            imgGjcList.Add(arrStr(k)) : imgPathList.Add(arrText(I))
                        End If
                    End If
                Next
            Next
            Dim n1 As Integer = imgGjcList.Count, ti(n1 - 1) As String, tl(n1 - 1) As String

            For p = 0 To n1 - 1
                ti(p) = imgGjcList(p)
                tl(p) = imgPathList(p)
            Next
            ' Array.Sort with a second array moves each path string along with its keyword, so the
            ' two lists stay aligned by index after sorting. With no keywords, both arrays are
            ' empty and the lists end up empty.
            Array.Sort(ti, tl)
            imgGjcList.Clear() : imgPathList.Clear()
            For p = 0 To n1 - 1
                imgGjcList.Add(ti(p))
                imgPathList.Add(tl(p))
            Next
            ti = Nothing : tl = Nothing
        End If
    End Sub      '读取图片文件名
    Friend Sub GetFtpImgName()
        Dim myFtpAccess As FTPAccess
        myFtpAccess = New FTPAccess()
        Dim blnFtp As Boolean, arrFtpList As String(), strDir As String = Nothing
        blnFtp = myFtpAccess.Login()
        ' Close and QUIT are sent only after a successful login, whether or not the directory
        ' change succeeded; the file list obtained is held only in a local variable.
        If blnFtp Then
            blnFtp = myFtpAccess.ChangeDirectory("/wwwroot/source/imagezy")
            If blnFtp Then
                arrFtpList = myFtpAccess.GetFileList(strDir)
            End If
            myFtpAccess.CloseConnection()
            myFtpAccess.QUIT()
        End If
    End Sub
End Module
