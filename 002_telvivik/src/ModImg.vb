' Builds, stores and restores the pictures shown for each word, and draws the small sprites used
' for particle effects. A word's background and optional foreground are base64-encoded into a
' <pic> XML document with a pipe-delimited settings string, then zipped to DirPath\image\<ID>.tif.
' GetYlBackImg reads that archive back and otherwise falls back to a keyword-indexed URL list,
' then the random sjbackImg from GetSjBackImg, then a SeekImage search thread. The methods share
' module-level state such as backImg, backImgBdPath, backImgWebPath, Bjdhzs, backMoveWay and
' blnBackLock. SeekImgRun is read by the loops in SeekImage and GetImgForUrl, which stop as soon
' as it is false. Each Get…Arr method ReDims the shared arrPartImg array and gives every particle
' a start position, speed, drift bounds and an image painted by the helper functions below.
Partial Module ModImg
    ''' <summary>
    ''' Saves the current word's picture set. It reads the background from backImgBdPath,
    ''' base64-encodes it, and adds the foreground from foreimgToXml and the settings and word text.
    ''' The result is written as DirPath\image\&lt;ID&gt;.xml, zipped into a .tif of the same name,
    ''' and the XML is then deleted. Any exception only sets the "保存失败!" status text, so the caller
    ''' gets no return value to check.
    ''' </summary>
    Friend Sub imgToXml()
        Try
            Dim backImg As System.Drawing.Image = Nothing
            Dim backImgType As String = Nothing
            ' A background file on disk is required. Without one nothing is written and the status
            ' text reports the failure.
            If IO.File.Exists(backImgBdPath) Then
                backImg = GetImgForArray(backImgBdPath)
                ' The extension is the text after the last dot, lowercased. For example
                ' "D:\tempImg\57.JPG" gives "jpg". This value is also stored as the first imginfor
                ' field.
                backImgType = backImgBdPath.Substring(backImgBdPath.LastIndexOf(".") + 1).ToLower
            Else
                MeNet.mnuText.Text = "保存失败!"
                Exit Sub
            End If
            Dim backImgFormat As Drawing.Imaging.ImageFormat
            ' The file extension selects the encoder used to re-save the image. Any extension not
            ' listed, "tif" included, falls to MemoryBmp.
            Select Case backImgType
                Case "jpg"
                    backImgFormat = Drawing.Imaging.ImageFormat.Jpeg
                Case "jpeg"
                    backImgFormat = Drawing.Imaging.ImageFormat.Jpeg
                Case "gif"
                    backImgFormat = Drawing.Imaging.ImageFormat.Gif
                Case "png"
                    backImgFormat = Drawing.Imaging.ImageFormat.Png
                Case "tiff"
                    backImgFormat = Drawing.Imaging.ImageFormat.Tiff
                Case "icon"
                    backImgFormat = Drawing.Imaging.ImageFormat.Icon
                Case "bmp"
                    backImgFormat = Drawing.Imaging.ImageFormat.Bmp
                Case Else
                    backImgFormat = Drawing.Imaging.ImageFormat.MemoryBmp
            End Select
            Dim backImgStream As IO.MemoryStream = New IO.MemoryStream()
            backImg.Save(backImgStream, backImgFormat)
            ' The stream's bytes become the base64 text of the <photo> element. Base64 output only
            ' contains letters, digits, "+", "/" and "=", so it needs no XML escaping.
            Dim backImgbyte() As Byte = backImgStream.GetBuffer()
            Dim backImgBase64Str As String = Convert.ToBase64String(backImgbyte)
            backImgStream.Close()

            Dim foreImg As String = Nothing
            Dim foreImgType As String = Nothing
            ' With no foreground file, foreImg stays Nothing, so the <foreimg> element is written
            ' empty. Qjdhzs is also reset so the saved settings record no foreground frames.
            If IO.File.Exists(foreImgBdPath) Then
                foreImg = foreimgToXml()
                ' The foreground type comes from the last three characters of the web path, not
                ' the local path. For example ".../leaf.gif" gives "gif".
                foreImgType = Right(foreImgWebPath, 3)
            Else
                Qjdhzs = "0"
            End If
            Dim myDoc As Xml.XmlDocument = New Xml.XmlDocument()
            ' The imginfor string holds eleven fields joined by "|", in this order: background
            ' type, Bjdhzs, backMoveWay, foreground type, Qjdhzs, "fx,fy", "fw,fh", foreMoveWay,
            ' partName, musicFile and word.userName. Fields are identified only by position, so a
            ' "|" inside any value would look the same as a separator.
            Dim backinfor As String = backImgType
            backinfor &= "|" & Bjdhzs.ToString
            backinfor &= "|" & backMoveWay
            backinfor &= "|" & foreImgType
            backinfor &= "|" & Qjdhzs.ToString
            backinfor &= "|" & fx.ToString & "," & fy.ToString
            backinfor &= "|" & fw.ToString & "," & fh.ToString
            backinfor &= "|" & foreMoveWay
            backinfor &= "|" & partName
            backinfor &= "|" & musicFile
            backinfor &= "|" & word.userName
            ' The word text is stored separately as three "|"-joined parts: word.py, word.cm and
            ' word.cy.
            Dim myCmInfor As String = word.py & "|" & word.cm & "|" & word.cy
            ' The two free-text fields go through SecurityElement.Escape because they may contain
            ' characters such as "<" or "&", which would break LoadXml. The base64 fields are
            ' inserted as they are.
            myDoc.LoadXml("<pic><imginfor>" & Security.SecurityElement.Escape(backinfor) & "</imginfor><cminfor>" & Security.SecurityElement.Escape(myCmInfor) & "</cminfor><foreimg>" & foreImg & "</foreimg><photo>" & backImgBase64Str & "</photo></pic>")
            ' The file name comes from word.ID. For example, ID 57 is written to
            ' DirPath\image\57.xml before zipping.
            Dim xmlSaveFlie As String = DirPath & "image\" & word.ID & ".xml"
            myDoc.Save(xmlSaveFlie)
            ' blnBackLock is cleared once the XML is on disk.
            blnBackLock = False

            ' The archive takes the XML path with ".xml" replaced, for example ...\57.xml becomes
            ' ...\57.tif. GetYlBackImg looks for exactly this name. The XML is deleted whatever
            ' ZipFile returns.
            Dim zipfilePath As String = Replace(xmlSaveFlie, ".xml", ".tif")
            Dim blnZip As Boolean = ClsZip.ZipFile(xmlSaveFlie, zipfilePath)
            IO.File.Delete(xmlSaveFlie)
        Catch ex As Exception
            MeNet.mnuText.Text = "保存失败!"
        End Try
    End Sub
    ''' <summary>
    ''' Encodes the image at foreImgBdPath as base64 text, choosing the encoder from the file
    ''' extension in the same way imgToXml does. It returns Nothing on any exception, and imgToXml
    ''' then writes an empty &lt;foreimg&gt; element, because concatenating Nothing gives an empty
    ''' string.
    ''' </summary>
    Friend Function foreimgToXml() As String
        Try
            Dim foreImg As System.Drawing.Image = Drawing.Bitmap.FromFile(foreImgBdPath)
            Dim foreImgType As String = foreImgBdPath.Substring(foreImgBdPath.LastIndexOf(".") + 1).ToLower
            Dim foreImgFormat As Drawing.Imaging.ImageFormat
            Select Case foreImgType
                Case "jpg"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Jpeg
                Case "jpeg"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Jpeg
                Case "gif"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Gif
                Case "png"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Png
                Case "tiff"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Tiff
                Case "icon"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Icon
                Case "bmp"
                    foreImgFormat = Drawing.Imaging.ImageFormat.Bmp
                Case Else
                    foreImgFormat = Drawing.Imaging.ImageFormat.MemoryBmp
            End Select
            Dim foreImgStream As IO.MemoryStream = New IO.MemoryStream()
            foreImg.Save(foreImgStream, foreImgFormat)
            Dim foreImgbyte() As Byte = foreImgStream.GetBuffer()
            Dim foreImgBase64Str As String = Convert.ToBase64String(foreImgbyte)
            foreImgStream.Close()
            Return foreImgBase64Str
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Decodes the base64 &lt;photo&gt; element of an unzipped archive into a Bitmap. It also
    ''' writes that image to backImgBdPath when the path ends in jpg, jpeg, gif or png; other
    ''' extensions skip the write. It returns Nothing on any failure, including a missing node,
    ''' where InnerText on Nothing throws and is caught.
    ''' </summary>
    Friend Function getBackImgForXml(ByVal xmlFile As String) As System.Drawing.Bitmap
        Try
            Dim myDoc As Xml.XmlDocument = New Xml.XmlDocument()
            myDoc.Load(xmlFile)
            Dim xnImg As Xml.XmlNode = myDoc.SelectSingleNode("/pic/photo")
            Dim backImgBase64Str As String = xnImg.InnerText
            Dim backImgStream As IO.MemoryStream = New IO.MemoryStream(Convert.FromBase64String(backImgBase64Str))
            Dim backImg As System.Drawing.Image = New Drawing.Bitmap(backImgStream)
            ' Mid and InStrRev count from 1, so this is the text after the last dot. For example
            ' "D:\tempImg\57.png" gives "png" and the image is saved as PNG.
            Select Case Mid(backImgBdPath, InStrRev(backImgBdPath, ".") + 1).ToLower
                Case "jpg"
                    backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Jpeg)
                Case "jpeg"
                    backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Jpeg)
                Case "gif"
                    backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Gif)
                Case "png"
                    backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Png)
            End Select
            backImgStream.Close()
            backImgBase64Str = Nothing
            Return CType(backImg, Drawing.Bitmap)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Decodes the &lt;foreimg&gt; element the same way as getBackImgForXml and returns the bitmap,
    ''' or Nothing on failure. An empty element decodes to no bytes, so the Bitmap constructor
    ''' throws and Nothing is returned.
    ''' </summary>
    Friend Function getForeImgForXml(ByVal xmlFile As String) As System.Drawing.Bitmap
        Try
            Dim myDoc As Xml.XmlDocument = New Xml.XmlDocument()
            myDoc.Load(xmlFile)
            Dim xnImg As Xml.XmlNode = myDoc.SelectSingleNode("/pic/foreimg")
            Dim foreImgBase64Str As String = xnImg.InnerText
            Dim foreImgStream As IO.MemoryStream = New IO.MemoryStream(Convert.FromBase64String(foreImgBase64Str))
            Dim foreImg As System.Drawing.Image = New Drawing.Bitmap(foreImgStream)
            ' The decoded image is written back to foreImgBdPath, always as GIF, only when Qjdhzs
            ' is above 1.
            If Qjdhzs > 1 Then foreImg.Save(foreImgBdPath, Drawing.Imaging.ImageFormat.Gif)
            foreImgStream.Close()
            foreImgBase64Str = Nothing
            Return CType(foreImg, Drawing.Bitmap)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Chooses the background for word.ID in three stages, each tried only while backImg is still
    ''' Nothing. First it restores a saved .tif archive. Next it tries a URL listed for the word's
    ''' keyword. Last it starts SeekImage on a new thread.
    ''' </summary>
    Friend Sub GetYlBackImg()
        backImg = Nothing
        ' This path matches the archive name written by imgToXml.
        Dim tfPath As String = DirPath & "image\" & word.ID & ".tif"
        If IO.File.Exists(tfPath) Then
            Dim xmlfilePath As String = Replace(tfPath, ".tif", ".xml")
            ' The code expects the extraction to create a folder named "<ID>.xml" containing
            ' "<ID>.xml". For ID 57 that file is DirPath\image\57.xml\57.xml.
            Dim blnUnZip As Boolean = ClsZip.UnZipFile(tfPath, xmlfilePath)
            Dim xmlFile As String = Nothing
            If blnUnZip Then
                xmlFile = DirPath & "image\" & word.ID & ".xml\" & word.ID & ".xml"
                If IO.File.Exists(xmlFile) Then
                    backImg = getBackImgForXml(xmlFile)
                End If
            End If
            ' Removes the extracted file and its folder. Errors are ignored, for example when
            ' unzipping failed and xmlFile is still Nothing.
            Try
                IO.File.Delete(xmlFile)
                System.IO.Directory.Delete(xmlfilePath)

            Catch ex As Exception
            End Try
        End If
        ' The lookup keyword is word.cm up to the first full-width comma "，". For example "甲乙，丙"
        ' gives "甲乙". A comma in first position (nStar = 1) leaves the whole text.
        If backImg Is Nothing Then
            Dim jbcm As String = word.cm
            Dim nStar As Integer = InStr(word.cm, "，")
            If nStar > 1 Then jbcm = Mid(word.cm, 1, nStar - 1)
            ' BinarySearch only finds entries if imgGjcList is sorted. imgPathList is read at the
            ' same index, so the two lists must stay aligned. That entry is a comma-separated list
            ' of URLs.
            Dim position As Integer = imgGjcList.BinarySearch(jbcm)
            If position >= 0 Then
                Dim imgList As String = imgPathList(position)
                Dim arr() As String = imgList.Split(",")
                Dim ubd As Integer = arr.Length
                If ubd = 1 Then
                    backImgWebPath = imgList
                Else
                    Randomize()
                    ' Assigning the Single to an Integer rounds it. With three URLs, Rnd()*2 in
                    ' [0,0.5) gives 0, [0.5,1.5) gives 1 and [1.5,2) gives 2.
                    Dim rndarr As Integer = Rnd() * (ubd - 1)
                    backImgWebPath = arr(rndarr)
                End If
                ' A download is tried only when the 37th character of the chosen URL is "B".
                ' Otherwise backImg stays Nothing and the search thread below is started.
                If Mid(backImgWebPath, 37, 1) = "B" Then
                    ' The local name is the word ID plus the last four characters of the URL. For
                    ' example ".../x.jpg" gives tempImg\57.jpg.
                    backImgBdPath = DirPath & "tempImg\" & word.ID & Right(backImgWebPath, 4)
                    Dim wreq As System.Net.WebRequest = Nothing
                    Dim wres As System.Net.WebResponse = Nothing
                    ' Any failure within the 6-second request uses sjbackImg, the random
                    ' background filled by GetSjBackImg, instead.
                    Try
                        wreq = System.Net.WebRequest.Create(backImgWebPath)
                        wreq.Timeout = 6000
                        wres = wreq.GetResponse()
                        backImg = New Drawing.Bitmap(wres.GetResponseStream)
                        wreq.Abort()
                        wres.Close()

                    Catch ex As Exception
                        backImg = sjbackImg
                    End Try
                End If
            End If
        End If
        ' SeekImgRun is set before the thread starts because SeekImage exits at once when it is
        ' false. Clearing it later cancels the search.
        If backImg Is Nothing Then
            SeekImgRun = True
            Dim myThr As New System.Threading.Thread(AddressOf SeekImage)
            myThr.Start()
        End If
    End Sub
    ''' <summary>
    ''' Returns a copy of inputImage in which every pixel with non-zero alpha gets alpha alp, while
    ''' fully transparent pixels stay transparent. It reads the locked bits as four bytes per pixel
    ''' with alpha in the fourth byte, as in 32-bit ARGB. It returns Nothing if the copy cannot be
    ''' made.
    ''' </summary>
    Friend Function DrawTransImage2(ByVal inputImage As Drawing.Image, ByVal alp As Byte) As Drawing.Image
        Dim tmpbitsave As Drawing.Bitmap = Nothing
        Try : tmpbitsave = New Drawing.Bitmap(inputImage)
        Catch eex As Exception : Return Nothing
        End Try
        Dim fullw As Integer = tmpbitsave.Width, h As Integer = tmpbitsave.Height
        Dim rect As Rectangle = New Rectangle(0, 0, fullw, h)
        Dim mydata As Drawing.Imaging.BitmapData = tmpbitsave.LockBits(rect, Drawing.Imaging.ImageLockMode.ReadWrite, tmpbitsave.PixelFormat)
        Dim ptr As IntPtr = mydata.Scan0
        ' The buffer covers the whole locked area, Stride bytes per row. For a 100×50 image at
        ' four bytes per pixel, the stride is 400 and the buffer holds 20000 bytes, that is 5000
        ' pixels.
        Dim myLen As Integer = mydata.Stride * h
        Dim colVals() As Byte = New Byte(myLen - 1) {}
        Runtime.InteropServices.Marshal.Copy(ptr, colVals, 0, myLen)
        ' i moves from pixel to pixel and i+3 is that pixel's alpha byte. With alp = 128, an
        ' opaque pixel (255) becomes 128 and a pixel with alpha 0 is left at 0.
        For i As Integer = 0 To colVals.Length - 4 Step 4
            If colVals(i + 3) > 0 Then colVals(i + 3) = alp
        Next
        ' The edited bytes must be copied back before UnlockBits, or the bitmap keeps its old
        ' alpha values.
        Runtime.InteropServices.Marshal.Copy(colVals, 0, ptr, myLen)
        tmpbitsave.UnlockBits(mydata)
        Return tmpbitsave
    End Function
    ''' <summary>
    ''' Fills sjbackImg with a random background. It reads a list of file names from the server,
    ''' downloads one chosen at random, and uses the embedded csfg resource if the list or the
    ''' download fails.
    ''' </summary>
    Friend Sub GetSjBackImg()
        Dim ImgString() As String = Nothing
        Dim c As Boolean = NetFileReadToArray("http://www.wordpics.example/telvivik/backImg.txt", ImgString)
        If c Then
            Dim uq As Integer = ImgString.Length
            Randomize()
            ' Int(Rnd()*uq) gives a uniform index from 0 to uq-1. For example, 20 names give 0–19.
            Dim rx As Integer = Int(Rnd() * uq)
            ' This local backImgWebPath hides the module field of the same name, so the field is
            ' not changed here.
            Dim backImgWebPath As String = "http://www.wordpics.example/source/image_dhx/zr/" & ImgString(rx)
            Try
                Dim wreq As System.Net.WebRequest = System.Net.WebRequest.Create(backImgWebPath)
                wreq.Timeout = 6000
                Dim wres As System.Net.WebResponse = wreq.GetResponse()
                sjbackImg = New Drawing.Bitmap(wres.GetResponseStream)
                wreq.Abort()
                wres.Close()
            Catch ex As Exception
                sjbackImg = My.Resources.csfg
            End Try
        Else
            sjbackImg = My.Resources.csfg
        End If
    End Sub
    ''' <summary>
    ''' Draws str with a 3D look. Ten red copies, each darker than the last, are offset 1 px right
    ''' and 2 px up per step, then the yellow face is drawn last at (20,40) on top of them.
    ''' </summary>
    Friend Function Draw3DWord(ByVal str As String) As Bitmap
        Dim myFt As Font = New Font("隶书", 80, FontStyle.Bold)
        ' Text longer than four characters is drawn at 60 pt instead of 80 pt.
        If str.Length > 4 Then myFt = New Font("隶书", 60, FontStyle.Bold)
        Dim myFontSize As SizeF = GetWordSize(str, myFt)
        ' The canvas is 1.2 times the measured width and 1.5 times the height, leaving room for
        ' the offset and the extrusion. For example, 300×100 gives 360×150.
        Dim bitWid As Integer = myFontSize.Width * 1.2
        Dim bitHei As Integer = myFontSize.Height * 1.5
        Dim bit As New Bitmap(bitWid, bitHei)
        Dim grp As Graphics = Graphics.FromImage(bit)
        grp.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim orientPoint As Point = New Point(20, 40)
        Dim br As Brush
        Dim jbz1 As Integer = 1, jbz2 As Integer = -2
        ' Step i uses red 250-10i at (20+i, 40-2i). So i = 1 draws red 240 at (21,38) and i = 10
        ' draws red 150 at (30,20).
        For i As Integer = 1 To 10
            br = New SolidBrush(Color.FromArgb(255, 250 - i * 10, 0, 0))
            grp.DrawString(str, myFt, br, orientPoint.X + i * jbz1, orientPoint.Y + i * jbz2)
        Next
        br = New SolidBrush(Color.Yellow)
        grp.DrawString(str, myFt, br, orientPoint.X, orientPoint.Y)
        grp.Dispose()
        grp = Nothing
        Return bit
    End Function
    ''' <summary>
    ''' Builds pictureTextImg, a transparent overlay the size of MeGame.Panel1. It holds a blue
    ''' caption in the lower right, a black fade over the top 500 px, and then word.py, word.cm and
    ''' word.cy drawn over the fade.
    ''' </summary>
    Friend Sub DrawPyCmCy()
        Dim pictureTextImgWid As Integer = MeGame.Panel1.Width
        Dim pictureTextImgHei As Integer = MeGame.Panel1.Height
        pictureTextImg = New Bitmap(pictureTextImgWid, pictureTextImgHei)
        Dim myGrp As Graphics = Graphics.FromImage(pictureTextImg)
        ' The caption is placed 250 px from the right edge and 20 px from the bottom. For an
        ' 800×600 panel it starts at (550,580).
        myGrp.DrawString("此图系搜索引擎自动搜索而来", New Font("宋体", 10), Brushes.Blue, pictureTextImgWid - 250, pictureTextImgHei - 20)
        Dim myRect As Rectangle = New Rectangle(0, 0, pictureTextImgWid, 500)
        ' The vertical gradient runs from opaque black at y = 0 to alpha 0 at y = 500, so the text
        ' at the top stands on a dark band while the picture shows through lower down.
        Dim myBrush As Drawing2D.LinearGradientBrush = New Drawing2D.LinearGradientBrush(myRect, Color.Black, Color.FromArgb(0, Color.Black), Drawing2D.LinearGradientMode.Vertical)
        myGrp.FillRectangle(myBrush, myRect)
        myGrp.DrawString(word.py, New Font("Arial", 14), Brushes.White, 20, 10)
        myGrp.DrawString(word.cm, New Font("宋体", 14, FontStyle.Bold), Brushes.Yellow, 20, 40)
        ' word.cy wraps inside a 300-px-high box that starts at (20,80), and text beyond that box
        ' is clipped.
        Dim mf As RectangleF = New RectangleF(20, 80, pictureTextImgWid - 20, 300)
        Dim sf As StringFormat = New StringFormat()
        sf.Alignment = StringAlignment.Near
        myGrp.DrawString(word.cy, New Font("宋体", 14), Brushes.Aqua, mf, sf)
        myGrp.Dispose()
        myGrp = Nothing
    End Sub
    ''' <summary>
    ''' Downloads the background picture, or the foreground if there is no background path, to its
    ''' local path when the file is missing, then loads it into the shared state. It does nothing
    ''' without netLink. The copy loop stops when SeekImgRun is cleared.
    ''' </summary>
    Friend Sub GetImgForUrl()
        If Not netLink Then Exit Sub
        Dim imgWebPath As String = Nothing
        Dim imgBdPath As String = Nothing
        ' The background path wins whenever it is set. If neither path is set, imgBdPath stays
        ' Nothing, File.Exists returns False, and the request fails inside the Try.
        If backImgBdPath <> Nothing Then
            imgBdPath = backImgBdPath
            imgWebPath = backImgWebPath
        ElseIf foreImgBdPath <> Nothing Then
            imgBdPath = foreImgBdPath
            imgWebPath = foreImgWebPath
        End If
        If Not IO.File.Exists(imgBdPath) Then
            Try
                Dim myReq As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create(imgWebPath), System.Net.HttpWebRequest)
                Dim myResp As System.Net.HttpWebResponse = CType(myReq.GetResponse(), System.Net.HttpWebResponse)
                Dim totalBytes As Long = myResp.ContentLength
                Dim reader As Integer
                Dim responseSteam As System.IO.Stream = myResp.GetResponseStream()
                Dim targetStream As System.IO.Stream = New System.IO.FileStream(imgBdPath, System.IO.FileMode.Create)
                ' A VB array bound of 1024 means 1025 bytes. Read reports how many bytes it
                ' actually filled, and only that count is written.
                Dim buffer(1024) As Byte
                reader = responseSteam.Read(buffer, 0, buffer.Length)
                Do While reader > 0
                    ' Clearing SeekImgRun stops the copy, removes the partial file and returns at
                    ' once, skipping the load below.
                    If Not SeekImgRun Then targetStream.Close() : responseSteam.Close() : IO.File.Delete(imgBdPath) : Exit Sub
                    targetStream.Write(buffer, 0, reader)
                    reader = responseSteam.Read(buffer, 0, buffer.Length)
                Loop
                targetStream.Close()
                responseSteam.Close()
            Catch ex As Exception
            End Try
        End If
        ' The flag is cleared whether the download succeeded, failed or was skipped.
        SeekImgRun = False
        If IO.File.Exists(imgBdPath) Then
            Try
                ' In "娱乐" mode the file is downloaded but not loaded.
                If CxFs <> "娱乐" Then
                    If backImgBdPath <> Nothing Then
                        backImg = GetImgForArray(backImgBdPath)
                        backImg0 = backImg
                        ' The frame count is taken along the image's first frame dimension, so an
                        ' animated GIF gives more than 1.
                        Dim aa As New System.Drawing.Imaging.FrameDimension(backImg0.FrameDimensionsList(0))
                        Bjdhzs = backImg0.GetFrameCount(aa)
                        If Bjdhzs > 1 Then
                            Dim backFileImfo As New IO.FileInfo(backImgBdPath)
                            ' An animated background smaller than 10480 bytes is replaced by
                            ' sjbackImg with one frame. A larger one is reloaded through
                            ' Bitmap.FromFile. Every animated background gets backMoveWay "原地不动".
                            If backFileImfo.Length < 10480 Then
                                backImg = sjbackImg
                                Bjdhzs = 1
                            Else
                                backImg = Drawing.Bitmap.FromFile(backImgBdPath)
                            End If
                            backMoveWay = "原地不动"
                        ElseIf backImg.Width > 2000 Then
                            backMoveWay = "自左向右"
                        ElseIf backImg.Height > 2000 Then
                            backMoveWay = "自下向上"
                        End If
                        blnBackLock = False
                    ElseIf foreImgBdPath <> Nothing Then
                        foreImg = GetImgForArray(foreImgBdPath)
                        foreimg0 = foreImg
                        Dim ba As New System.Drawing.Imaging.FrameDimension(foreimg0.FrameDimensionsList(0))
                        Qjdhzs = foreimg0.GetFrameCount(ba)
                        ' The foreground is placed in the panel's lower-right corner. For example,
                        ' an 800×600 panel and a 200×150 image give fx = 600, fy = 450, fw = 200,
                        ' fh = 150.
                        fx = MeGame.Panel1.Width - foreImg.Width : fy = MeGame.Panel1.Height - foreImg.Height
                        fw = foreImg.Width : fh = foreImg.Height
                        blnforeLock = False
                        ' This branch runs only when there is no background path, so a background
                        ' search thread is started next.
                        SeekImgRun = True
                        Dim myThr As New System.Threading.Thread(AddressOf SeekImage)
                        myThr.Start()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread. It pages through image search results for the current word, splits
    ''' each page on double quotes to pull out records of URL, width, height and file size, and
    ''' keeps up to five suitable ones. It then downloads random candidates until one decodes at no
    ''' less than half the panel's width and height, which becomes backImg. Every loop checks
    ''' SeekImgRun so that clearing it stops the search.
    ''' </summary>
    Public Sub SeekImage()
        If Not netLink Then Exit Sub
        Dim maxImgHei As Integer = 300, nPos As Integer, nGp As Integer
        Dim backImgBdWid As Integer, backImgBdHei As Integer
        ' The minimum size is half the panel, rounded. For example, an 800×600 panel requires at
        ' least 400×300.
        Dim llWid As Integer = MeGame.Panel1.Width / 2
        Dim llHei As Integer = MeGame.Panel1.Height / 2
        Dim jbcm As String
        ' In "英语" mode the query is word.py without underscores; otherwise it is word.cm. Either
        ' is URL-encoded as GB2312 and upper-cased before being appended to BaiduTpID.
        If CxFs = "英语" Then
            jbcm = word.py
            jbcm = Replace(jbcm, "_", "")
            jbcm = UCase(System.Web.HttpUtility.UrlEncode(jbcm, System.Text.Encoding.GetEncoding("GB2312")))
        Else
            jbcm = UCase(System.Web.HttpUtility.UrlEncode(word.cm, System.Text.Encoding.GetEncoding("GB2312")))
        End If
        Dim webCodeStr As String
        Dim findPath As String = BaiduTpID & jbcm & "&s=0#"
        ' Result offsets run from 0 to 100 in steps of BaiduTpStep. With a step of 20 that is six
        ' pages: 0, 20, …, 100.
        For i As Integer = 0 To 100 Step BaiduTpStep
            If Not SeekImgRun Then Exit Sub
            webCodeStr = findPath & "pn=" & i.ToString
            webCodeStr = ReadWebCode(webCodeStr)
            ' A page that cannot be read ends the whole search, not just this page.
            If webCodeStr = Nothing Then Exit Sub
            ' A page containing the "找到相关图片0张" marker also ends the search.
            nPos = InStr(webCodeStr, "百度一下，找到相关图片0张")
            If nPos > 0 Then Exit Sub
            nPos = InStr(webCodeStr, "看看输入的文字是否有误")
            ' The marker "看看输入的文字是否有误" is 11 characters long, so Mid from nPos+11 keeps only the
            ' text after it.
            If nPos > 0 Then webCodeStr = Mid(webCodeStr, nPos + 11)
            nPos = InStr(webCodeStr, "找到相关图片")
            ' Mid(…, 1, nPos-7) keeps the text before "找到相关图片" and also drops the six characters
            ' just before it.
            If nPos > 0 Then webCodeStr = Mid(webCodeStr, 1, nPos - 7)
            ' Splitting on quotes puts each key in one token and its value in the next. For
            ' example, "width":640, gives the tokens width and :640, and Mid(…, 2) turns the
            ' second into 640, which Val reads as 640.
            Dim spnr() As String = webCodeStr.Split(ControlChars.Quote)
            Dim arrList As ArrayList = New ArrayList()
            For j As Integer = 0 To UBound(spnr)
                If Not SeekImgRun Then Exit Sub
                Dim myStr As String = Trim(spnr(j))
                ' A token ending in .jpg, jpeg, .gif or .png that does not contain "gp=0" is added
                ' as a URL, and the next 13 tokens are skipped.
                If Right(myStr, 4).ToLower = ".jpg" OrElse Right(myStr, 4).ToLower = "jpeg" Then
                    nGp = InStr(myStr, "gp=0")
                    If nGp < 1 Then arrList.Add(myStr) : j += 13
                ElseIf Right(myStr, 4).ToLower = ".gif" Then
                    nGp = InStr(myStr, "gp=0")
                    If nGp < 1 Then arrList.Add(myStr) : j += 13
                ElseIf Right(myStr, 4).ToLower = ".png" Then
                    nGp = InStr(myStr, "gp=0")
                    If nGp < 1 Then arrList.Add(myStr) : j += 13
                End If
                ' Width, height and file size are added after their URL, so each record takes four
                ' consecutive slots. The Step 4 loop below depends on this; a missing field shifts
                ' every later record.
                If myStr = "width" Then j += 1 : arrList.Add(Mid(spnr(j), 2))
                If myStr = "height" Then j += 1 : arrList.Add(Mid(spnr(j), 2)) : j += 4
                ' The file-size value is taken two tokens after its key, exactly as it appears,
                ' and then 40 tokens are skipped.
                If myStr = "filesize" Then j += 2 : arrList.Add(spnr(j)) : j += 40

            Next
            Dim posList As ArrayList = New ArrayList()
            ' A record qualifies when its width and height reach the panel-half minimum, it is
            ' landscape (width ≥ height), and its file size is above 30 and at most 300, using
            ' maxImgHei as the limit. For an 800×600 panel, a 1024×768 record of size 120
            ' qualifies, and a 600×800 one is rejected. Collection stops at five.
            For j As Integer = 0 To arrList.Count - 4 Step 4
                If Not SeekImgRun Then Exit Sub
                backImgBdWid = Val(arrList(j + 1))
                backImgBdHei = Val(arrList(j + 2))
                If backImgBdWid >= llWid AndAlso backImgBdHei >= llHei AndAlso backImgBdWid >= backImgBdHei Then
                    backImgBdWid = Val(arrList(j + 3))
                    If backImgBdWid <= maxImgHei AndAlso backImgBdWid > 30 Then
                        posList.Add(arrList(j))
                        If posList.Count >= 5 Then Exit For
                    End If
                End If
            Next
            ' A page with no qualifying record moves on to the next offset.
            If posList.Count = 0 Then Continue For
            Randomize()
            ' The loop makes posList.Count + 1 random draws, and a draw may repeat an earlier one.
            ' For example, three candidates give four attempts.
            For j As Integer = 0 To posList.Count
                Dim rndPos As Integer = Int(Rnd() * posList.Count)
                backImgWebPath = posList(rndPos)
                Try
                    Dim wreq As System.Net.HttpWebRequest = CType(System.Net.HttpWebRequest.Create(backImgWebPath), System.Net.HttpWebRequest)
                    wreq.Timeout = 8000
                    Dim wres As System.Net.HttpWebResponse = CType(wreq.GetResponse(), System.Net.HttpWebResponse)
                    ' Cancellation is checked again once the response has arrived, before the
                    ' image is decoded.
                    If Not SeekImgRun Then wres.Close() : Exit Sub
                    Dim wstream As System.IO.Stream = wres.GetResponseStream()
                    ' blnBackLock is raised while backImg is being replaced and lowered again on
                    ' success below.
                    blnBackLock = True
                    If blnBackLock Then blnBackLock = True
                    backImg = New Drawing.Bitmap(wstream)
                    wreq.Abort()
                    wres.Close()
                    ' A decoded image smaller than the panel-half minimum is skipped and the loop
                    ' draws again.
                    If backImg.Width >= llWid AndAlso backImg.Height >= llHei Then
                        ' The last three characters of the URL give the extension. ".jpeg" gives
                        ' "peg", which is why "peg" is saved as JPEG, and the local file becomes
                        ' tempImg\57.peg for ID 57.
                        Dim imgExt As String = Right(backImgWebPath, 3)
                        backImgBdPath = DirPath & "tempImg\" & word.ID & "." & imgExt
                        If CxFs <> "娱乐" Then
                            If imgExt.ToLower = "jpg" Or imgExt.ToLower = "peg" Then
                                backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Jpeg)
                            ElseIf imgExt.ToLower = "gif" Then
                                ' A GIF is not re-encoded here. Instead, an ImgDownlad instance
                                ' with the local path and the URL is run on its own thread.
                                Dim DownImg As New ImgDownlad()
                                DownImg.ImgName = backImgBdPath
                                DownImg.ImgUrl = backImgWebPath
                                Dim myThr As New System.Threading.Thread(AddressOf DownImg.DownImg)
                                myThr.Start()
                            ElseIf imgExt.ToLower = "png" Then
                                backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Png)
                            Else
                                backImg.Save(backImgBdPath, Drawing.Imaging.ImageFormat.Jpeg)
                            End If
                            ' Frame count and backMoveWay follow the same rules as in
                            ' GetImgForUrl: animated images stay in place, and large still images
                            ' scroll.
                            Dim backAA As New System.Drawing.Imaging.FrameDimension(backImg.FrameDimensionsList(0))
                            Bjdhzs = backImg.GetFrameCount(backAA)
                            If Bjdhzs > 1 Then
                                backMoveWay = "原地不动"
                            ElseIf backImg.Width > 2000 Then
                                backMoveWay = "自左向右"
                            ElseIf backImg.Height > 2000 Then
                                backMoveWay = "自下向上"
                            End If
                            ' An image narrower than the panel is stretched to exactly the panel's
                            ' size, whatever its aspect ratio.
                            If backImg.Width < MeGame.Panel1.Width Then
                                backImg = New System.Drawing.Bitmap(backImg, MeGame.Panel1.Width, MeGame.Panel1.Height)
                            End If
                            backImg0 = backImg
                        End If
                        ' The first accepted image ends the whole search and clears both flags. In
                        ' "娱乐" mode it is kept in backImg without being saved or measured.
                        SeekImgRun = False
                        blnBackLock = False
                        Exit Sub
                    End If
                Catch ex As Exception
                End Try
            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws a wi×hi selection frame: a black outline and eight red 10-px handles at the corners
    ''' and edge midpoints.
    ''' </summary>
    Friend Function DrawCtrlRect(ByVal wi As Integer, ByVal hi As Integer) As Drawing.Bitmap
        Dim bit As Drawing.Bitmap = New Drawing.Bitmap(wi, hi)
        Dim grp As Graphics = Graphics.FromImage(bit)
        ' The outline uses wi-1 and hi-1 because DrawRectangle's right and bottom edges fall one
        ' pixel beyond the given size.
        Dim rect As Rectangle = New Rectangle(0, 0, wi - 1, hi - 1)
        grp.DrawRectangle(Pens.Black, rect)
        Dim nbj As Integer = 10
        Dim g As New Drawing2D.GraphicsPath()
        rect = New Rectangle(0, 0, nbj, nbj) : g.AddRectangle(rect)
        ' The midpoint handles are centred on the edge. For example, wi = 200 gives x = 95,
        ' covering 95–104.
        rect = New Rectangle((wi - nbj) / 2, 0, nbj, nbj) : g.AddRectangle(rect)
        rect = New Rectangle(wi - nbj, 0, nbj, nbj) : g.AddRectangle(rect)
        rect = New Rectangle(0, (hi - nbj) / 2, nbj, nbj) : g.AddRectangle(rect)
        rect = New Rectangle(wi - nbj, (hi - nbj) / 2, nbj, nbj) : g.AddRectangle(rect)
        rect = New Rectangle(0, hi - nbj, nbj, nbj) : g.AddRectangle(rect)
        rect = New Rectangle((wi - nbj) / 2, hi - nbj, nbj, nbj) : g.AddRectangle(rect)
        rect = New Rectangle(wi - nbj, hi - nbj, nbj, nbj) : g.AddRectangle(rect)
        grp.FillPath(Brushes.Red, g)
        Return bit
    End Function
    ''' <summary>
    ''' Fills a shrW×shrH ellipse with a radial gradient from clrArray(0) at the centre to
    ''' clrArray(1) at the edge, so clrArray needs at least two entries. It returns a clone and
    ''' disposes the working bitmap and graphics.
    ''' </summary>
    Friend Function DrawGradualImage(ByVal shrW As Int16, ByVal shrH As Int16, ByVal clrArray() As Drawing.Color) As Drawing.Image
        Dim drw As DrawBuffer = Nothing
        drw.bitSave = New Drawing.Bitmap(shrW, shrH)
        drw.grpDraw = Drawing.Graphics.FromImage(drw.bitSave)
        drw.grpDraw.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim myrect As Drawing.Rectangle = New Drawing.Rectangle(0, 0, shrW, shrH)
        Dim hugrp As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        hugrp.AddEllipse(myrect)
        Dim myGradientBrush As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(hugrp)
        myGradientBrush.CenterColor = clrArray(0)
        Dim colors() As Drawing.Color = {clrArray(1)}
        myGradientBrush.SurroundColors = colors
        drw.grpDraw.FillPath(myGradientBrush, hugrp)

        Dim DrawedBitmap As Drawing.Image = CType(drw.bitSave.Clone(), Drawing.Image)
        drw.bitSave.Dispose()
        drw.grpDraw.Dispose()
        Return DrawedBitmap
    End Function
    ''' <summary>
    ''' Sets up the rain particles. It draws one streak, tilts it, and gives it to every drop.
    ''' Because of ReDim's upper bound there are w0/15 + 1 drops, for example 61 when w0 = 900.
    ''' </summary>
    Friend Sub GetRainArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim arrLng As Int16 = w0 / 15
        Randomize()
        ReDim arrPartImg(arrLng)
        arrPartImg(0).img = DrawRain()
        ' RotateImage puts the 3×50 streak on a 50×50 square tilted by 5°.
        arrPartImg(0).img = RotateImage(arrPartImg(0).img, 5)
        For i As Integer = 0 To UBound(arrPartImg)
            arrPartImg(i).x = Rnd() * w0
            ' Each drop starts between 50 px and 50 + h0/3 px above the top and falls at 20–60 px
            ' per step with a sideways speed of 2. Its dltL and dltR are set 100 px either side of
            ' its start x.
            arrPartImg(i).y = -50 - Rnd() * (h0 / 3)
            arrPartImg(i).vx = 2
            arrPartImg(i).vy = Rnd() * 40 + 20
            arrPartImg(i).dltR = arrPartImg(i).x + 100
            arrPartImg(i).dltL = arrPartImg(i).x - 100
            ' Every element refers to the same bitmap, so changing the image of one drop changes
            ' all of them.
            arrPartImg(i).img = arrPartImg(0).img
        Next
    End Sub
    ''' <summary>
    ''' Rotates imgSource about the centre of a square whose side is the larger of its width and
    ''' height. The source is drawn at the square's top-left, so a non-square image rotates about a
    ''' point that is not its own centre. Angles are reduced modulo 360, and Nothing in gives
    ''' Nothing out.
    ''' </summary>
    Friend Function RotateImage(ByVal imgSource As Drawing.Image, ByVal RotaAngle As Single) As Drawing.Bitmap
        RotaAngle = RotaAngle Mod 360
        If imgSource Is Nothing Then Return Nothing
        Dim RotaImage As Drawing.Bitmap = Nothing, DrawBuff As DrawBuffer = Nothing
        Dim width As Integer = imgSource.Width, height As Integer = imgSource.Height
        ' Int16 limits the side to 32767 px.
        Dim rotaBoxSide As Int16 = IIf(width > height, width, height)
        DrawBuff.bitSave = New Drawing.Bitmap(rotaBoxSide, rotaBoxSide)
        DrawBuff.grpDraw = Drawing.Graphics.FromImage(DrawBuff.bitSave)
        ' Translate, rotate and translate back turns the drawing about the centre of the square
        ' rather than its corner.
        DrawBuff.grpDraw.TranslateTransform(rotaBoxSide / 2, rotaBoxSide / 2)
        DrawBuff.grpDraw.RotateTransform(RotaAngle)
        DrawBuff.grpDraw.TranslateTransform(-rotaBoxSide / 2, -rotaBoxSide / 2)
        DrawBuff.grpDraw.DrawImage(imgSource, 0, 0)
        RotaImage = CType(DrawBuff.bitSave.Clone(), Drawing.Bitmap)
        DrawBuff.grpDraw.Dispose() : DrawBuff.bitSave.Dispose()
        Return RotaImage
    End Function
    ''' <summary>
    ''' Draws a 3×50 raindrop streak. A 4-px-wide ellipse has a radial gradient from alpha 180 at
    ''' the centre to alpha 10 at the edge, in a random colour.
    ''' </summary>
    Friend Function DrawRain() As Drawing.Bitmap
        Dim rainImg As Drawing.Bitmap = New Drawing.Bitmap(3, 50)
        Dim rainGrp As Graphics = Graphics.FromImage(rainImg)
        Dim g As System.Drawing.Drawing2D.GraphicsPath
        g = New System.Drawing.Drawing2D.GraphicsPath
        g.AddEllipse(0, 0, 4, 50)
        Dim myGradientBrush As System.Drawing.Drawing2D.PathGradientBrush
        myGradientBrush = New System.Drawing.Drawing2D.PathGradientBrush(g)
        Randomize()
        Dim rndTp As Integer = Int(Rnd() * 40)
        Dim clr As Drawing.Color
        ' rndTp runs from 0 to 39, so each remainder mod 5 occurs eight times. That gives Aqua,
        ' Wheat and LimeGreen 1/5 each and White 2/5.
        If rndTp Mod 5 = 0 Then
            clr = Drawing.Color.Aqua
        ElseIf rndTp Mod 5 = 1 Then
            clr = Drawing.Color.Wheat
        ElseIf rndTp Mod 5 = 2 Then
            clr = Drawing.Color.LimeGreen
        Else
            clr = Drawing.Color.White
        End If
        myGradientBrush.CenterColor = Color.FromArgb(180, clr)
        Dim colors() As System.Drawing.Color = _
        {Color.FromArgb(10, clr)}
        myGradientBrush.SurroundColors = colors
        rainGrp.FillEllipse(myGradientBrush, 0, 0, 4, 50)
        rainGrp.Dispose()
        Return rainImg
    End Function
    ''' <summary>
    ''' Sets up 21 firework elements. Only element 0 receives values: a downward speed of 7, dltL
    ''' between 10 and w0-10, dltR between 10 and h0-10, and one of four star resources chosen by T.
    ''' The other elements keep their default values.
    ''' </summary>
    Friend Sub GetFireArr(ByVal w0 As Single, ByVal h0 As Single)
        ReDim arrPartImg(20)
        arrPartImg(0).vx = 0
        arrPartImg(0).vy = 7
        arrPartImg(0).dltL = Int(Rnd() * (w0 - 20) + 10)
        arrPartImg(0).dltR = Int(Rnd() * (h0 - 20) + 10)
        Dim clrArray(1) As Drawing.Color
        Randomize()
        ' Int(Rnd()*4) picks T from 0 to 3 with equal chance.
        Dim T As Integer = Int(Rnd() * 4)
        For i As Integer = 0 To UBound(arrPartImg)
            Select Case T
                Case 0
                    arrPartImg(0).img = My.Resources.QJTFH_星_红色
                Case 1
                    arrPartImg(0).img = My.Resources.QJTFH_星_黄红
                Case 2
                    arrPartImg(0).img = My.Resources.QJTFH_星_绿色
                Case 3
                    arrPartImg(0).img = My.Resources.QJTFH_星_青色
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Downloads nine leaf GIFs, each with a 3-second timeout, and builds w0/40 + 1 falling leaves.
    ''' Each leaf takes a random image from the nine. A download that fails leaves its slot as
    ''' Nothing, and leaves that draw that slot get no image.
    ''' </summary>
    Friend Sub GetLeafArr(ByVal w0 As Single, ByVal h0 As Single)
        ' DoEvents lets the window process pending messages before the blocking downloads start.
        System.Windows.Forms.Application.DoEvents()
        Dim urlstr() As String = {" http://www.wordpics.example/source/imagezy/QJZSM_枫叶.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_秋叶-01.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_秋叶.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_红叶-红叶题诗.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_红叶.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_绿叶-02.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_绿叶-03.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_绿叶-叶脉.gif", _
                                    "http://www.wordpics.example/source/imagezy/QJZSM_绿叶.gif"}

        Dim leafImg(8) As Drawing.Bitmap
        Dim request As System.Net.WebRequest = Nothing
        Dim response As System.Net.WebResponse = Nothing
        For i As Integer = 0 To 8
            Dim nm As String = urlstr(i)
            Try
                request = System.Net.WebRequest.Create(nm)
                request.Timeout = 3000
                response = request.GetResponse()
                leafImg(i) = New Drawing.Bitmap(response.GetResponseStream)
                response.Close()
            Catch ex As Exception
            End Try
        Next
        ' After the loop, Abort is called on the last request and the last response is closed.
        request.Abort()
        If response IsNot Nothing Then response.Close()
        Dim lngLeaf As Integer = urlstr.Length

        Dim arrLng As Int16 = w0 / 40
        ReDim arrPartImg(arrLng)
        Randomize()
        For i As Integer = 0 To UBound(arrPartImg)
            ' Start x ranges from -100 to w0-200, and every leaf starts 100 px above the top with
            ' a sideways speed of 3 and a fall speed of 2–12.
            arrPartImg(i).x = -100 + Rnd() * (w0 - 100)
            arrPartImg(i).y = -100
            arrPartImg(i).vx = 3
            arrPartImg(i).vy = Rnd() * 10 + 2
            ' Int(Rnd()*9) picks one of the nine images with equal chance.
            arrPartImg(i).img = leafImg(Int(Rnd() * lngLeaf))
        Next
        urlstr = Nothing : leafImg = Nothing

    End Sub
    ''' <summary>
    ''' Sets up the snowflakes. In the first branch there are w0/10 + 1 flakes and each uses a 15×15
    ''' white dot that fades to near-transparent grey. The second branch uses w0/30 + 1 flakes with
    ''' a downloaded flake image, and falls back to the same drawn dot on any error. Only element 0
    ''' gets the image.
    ''' </summary>
    Friend Sub GetSnowArr(ByVal w0 As Single, ByVal h0 As Single)
        Randomize()
        Dim arrLng As Int16, clrArray() As Drawing.Color
        If Rnd() * 10 >= 0 Then
            arrLng = w0 / 10
            ReDim arrPartImg(arrLng)
            Dim clrWite As Drawing.Color = Drawing.Color.White
            Dim clrTrans As Drawing.Color = Drawing.Color.FromArgb(10, 200, 200, 200)
            clrArray = New Drawing.Color() {clrWite, clrTrans}
            arrPartImg(0).img = DrawGradualImage(15, 15, clrArray)
        Else
            arrLng = w0 / 30
            ReDim arrPartImg(arrLng)
            Try
                Dim imgPath As String = " http://www.wordpics.example/source/imagezy/QJJWT_雪花.gif"
                Dim request As System.Net.WebRequest = Nothing
                Dim response As System.Net.WebResponse = Nothing
                request = System.Net.WebRequest.Create(imgPath)
                request.Timeout = 3000
                response = request.GetResponse()
                arrPartImg(0).img = New Drawing.Bitmap(response.GetResponseStream)
                request.Abort()
                response.Close()
            Catch ex As Exception
                Dim clrWite As Drawing.Color = Drawing.Color.White
                Dim clrTrans As Drawing.Color = Drawing.Color.FromArgb(10, 200, 200, 200)
                clrArray = New Drawing.Color() {clrWite, clrTrans}
                arrPartImg(0).img = DrawGradualImage(15, 15, clrArray)
            End Try
        End If
        For i As Integer = 0 To UBound(arrPartImg)
            arrPartImg(i).x = Rnd() * w0
            arrPartImg(i).y = -40
            ' The sideways speed is 0–2 in size. The second Rnd gives the sign: positive when it
            ' is above 0.3, so about 70% of flakes drift right.
            arrPartImg(i).vx = 2 * Rnd() * System.Math.Sign(Rnd() - 0.3)
            arrPartImg(i).vy = Rnd() * 8 + 2
            ' Each flake's dltR and dltL are set up to 50 px either side of its start x.
            arrPartImg(i).dltR = arrPartImg(i).x + Rnd() * 50
            arrPartImg(i).dltL = arrPartImg(i).x - Rnd() * 50
        Next
    End Sub

    ''' <summary>
    ''' Sets up h0/15 + 1 small glowing dots that start at x = -40 at random heights and move right
    ''' at 2–22 px per step. Five dot sizes are drawn in one of three colour schemes.
    ''' </summary>
    Friend Sub GetHxBallArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim clrR1234 As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrR5 As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrR6 As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrR7 As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrR8 As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrArray() As Drawing.Color = Nothing, arrlng As Int16
        Randomize()
        arrlng = h0 / 15
        ReDim arrPartImg(arrlng)
        ' rndTp runs from 0 to 19. That gives remainders 0 and 1 seven times each and remainder 2
        ' six times, so the white scheme is slightly less likely.
        Dim rndTp As Integer = Int(Rnd() * 20)
        If rndTp Mod 3 = 0 Then
            clrArray = {Drawing.Color.Red, Drawing.Color.White}
            clrR1234 = DrawGradualImage(3, 3, clrArray)
            clrArray = {Drawing.Color.Green, Drawing.Color.Yellow}
            clrR5 = DrawGradualImage(5, 5, clrArray)
            clrArray = {Drawing.Color.Yellow, Drawing.Color.OrangeRed}
            clrR6 = DrawGradualImage(10, 10, clrArray)
            clrArray = {Drawing.Color.LimeGreen, Drawing.Color.Orange}
            clrR7 = DrawGradualImage(8, 8, clrArray)
            clrArray = {Drawing.Color.Blue, Drawing.Color.Wheat}
            clrR8 = DrawGradualImage(5, 5, clrArray)
            clrArray = Nothing
        ElseIf rndTp Mod 3 = 1 Then

            clrArray = {Drawing.Color.Red, Drawing.Color.FromArgb(50, 255, 0, 0)}
            clrR1234 = DrawGradualImage(3, 3, clrArray)
            clrArray = {Drawing.Color.Green, Drawing.Color.FromArgb(50, 0, 255, 0)}
            clrR5 = DrawGradualImage(5, 5, clrArray)
            clrArray = {Drawing.Color.Yellow, Drawing.Color.FromArgb(80, Drawing.Color.Yellow)}
            clrR6 = DrawGradualImage(10, 10, clrArray)
            clrArray = {Drawing.Color.LimeGreen, Drawing.Color.FromArgb(50, Drawing.Color.LimeGreen)}
            clrR7 = DrawGradualImage(8, 8, clrArray)
            clrArray = {Drawing.Color.Blue, Drawing.Color.FromArgb(50, Drawing.Color.Blue)}
            clrR8 = DrawGradualImage(5, 5, clrArray)
            clrArray = Nothing
        ElseIf rndTp Mod 3 = 2 Then

            clrArray = {Drawing.Color.White, Drawing.Color.FromArgb(10, Drawing.Color.White)}
            clrR1234 = DrawGradualImage(3, 3, clrArray)
            clrArray = {Drawing.Color.White, Drawing.Color.FromArgb(10, Drawing.Color.White)}
            clrR5 = DrawGradualImage(5, 5, clrArray)
            clrArray = {Drawing.Color.White, Drawing.Color.FromArgb(10, Drawing.Color.White)}
            clrR6 = DrawGradualImage(10, 10, clrArray)
            clrArray = {Drawing.Color.White, Drawing.Color.FromArgb(10, Drawing.Color.White)}
            clrR7 = DrawGradualImage(8, 8, clrArray)
            clrArray = {Drawing.Color.White, Drawing.Color.FromArgb(10, Drawing.Color.White)}
            clrR8 = DrawGradualImage(5, 5, clrArray)
            clrArray = Nothing
        End If
        Dim arrImg() As Drawing.Bitmap = {clrR1234, clrR5, clrR6, clrR7, clrR8}
        For i As Integer = 0 To arrlng
            arrPartImg(i).x = -40
            ' y ranges from 20 to h0+20.
            arrPartImg(i).y = Int(Rnd() * h0 + 20)
            arrPartImg(i).vx = Rnd() * 20 + 2
            arrPartImg(i).vy = 0
            arrPartImg(i).dltR = 0
            arrPartImg(i).dltL = 0
            ' Rnd()*4 is rounded to an Integer. That gives index 0 or 4 with 1/8 chance each and
            ' 1, 2 or 3 with 1/4 each.
            arrPartImg(i).img = arrImg(Rnd() * 4)
        Next
        ' Only the local references are dropped; the particles still hold their bitmaps.
        ' GC.Collect then forces a collection.
        arrImg = Nothing : clrR1234 = Nothing : clrR5 = Nothing : clrR6 = Nothing : clrR7 = Nothing : clrR8 = Nothing : clrArray = Nothing
        GC.Collect()

    End Sub
    ''' <summary>
    ''' Sets up flower particles in one of three styles, chosen by way mod 3. Style 0 uses drawn
    ''' flowers, style 1 uses ten distinct rosebud GIFs out of forty, and style 2 uses ten petal
    ''' GIFs with black made transparent.
    ''' </summary>
    Friend Sub GetFlowerArr(ByVal w0 As Single, ByVal h0 As Single, ByVal way As Integer)
        Dim clrA As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrB As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrC As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrD As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrE As Drawing.Bitmap = New Drawing.Bitmap(2, 2)
        Dim clrImgF, clrImgG As Drawing.Bitmap
        Randomize()
        ' way = 0 means random: Rnd()*30 rounds to 0–30.
        If way = 0 Then way = Rnd() * 30
        ' With no network, or in "娱乐词语魔方" mode, way becomes 3, so style 0, which needs no
        ' downloads, is used.
        If Not netLink Then way = 3
        If CxFs = "娱乐词语魔方" Then way = 3
        If way Mod 3 = 0 Then
            Dim arrLng As Int16 = w0 / 20
            ReDim arrPartImg(arrLng)
            Dim clrImgAr1, clrImgAr2, clrImgAr3, clrImgAr4, clrImgAr5 As Drawing.Color()
            clrImgAr1 = {Drawing.Color.Red, Drawing.Color.FromArgb(100, 255, 0, 0), Drawing.Color.Yellow}
            clrA = DrawFlower(50, clrImgAr1)
            clrImgAr2 = {Drawing.Color.OrangeRed, Drawing.Color.FromArgb(100, 255, 100, 0), Drawing.Color.Orange}
            clrB = DrawFlower(60, clrImgAr2)
            clrImgAr3 = {Drawing.Color.DarkViolet, Drawing.Color.FromArgb(100, 150, 80, 150), Drawing.Color.Violet}
            clrC = DrawFlower(70, clrImgAr3)
            clrImgAr4 = {Drawing.Color.LimeGreen, Drawing.Color.FromArgb(100, 25, 230, 200), Drawing.Color.Green}
            clrD = DrawFlower(40, clrImgAr4)
            clrImgAr5 = {Drawing.Color.Yellow, Drawing.Color.FromArgb(100, 255, 255, 200), Drawing.Color.BlueViolet}
            clrE = DrawFlower(80, clrImgAr5)

            clrImgF = Flower(70)
            clrImgG = Flower(40)
            ' The table repeats the two Flower images. Rnd()*8 rounds to 0–8, so all nine entries
            ' can be chosen.
            Dim chFlowerImg() As Drawing.Bitmap = {clrA, clrB, clrC, clrD, clrE, clrImgF, clrImgG, clrImgF, clrImgG}
            For i As Integer = 0 To arrLng
                arrPartImg(i).x = Rnd() * w0
                ' Each flower starts 20 px below the bottom edge with a vertical speed of 0.5–2.5.
                ' Its sideways speed is 0–1 and about 70% positive.
                arrPartImg(i).y = h0 + 20
                arrPartImg(i).vx = Rnd() * System.Math.Sign(Rnd() - 0.3)
                arrPartImg(i).vy = Rnd() * 2 + 0.5
                arrPartImg(i).dltR = arrPartImg(i).x + Rnd() * 50
                arrPartImg(i).dltL = arrPartImg(i).x - Rnd() * 50
                arrPartImg(i).img = chFlowerImg(Rnd() * 8)
            Next
            chFlowerImg = Nothing
            clrImgAr1 = Nothing : clrImgAr2 = Nothing : clrImgAr3 = Nothing : clrImgAr4 = Nothing : clrImgAr5 = Nothing
        ElseIf way Mod 3 = 1 Then
            Dim picUrlArr(39) As String
            Dim imgList As Integer
            ' Right("0" & n, 2) pads the number to two digits: n = 7 gives "07" and n = 12 gives
            ' "12".
            For i As Integer = 0 To 39 : picUrlArr(i) = "http://www.wordpics.example/source/imagezy/QJZHC_玫瑰-花蕾-" & Right("0" & (i + 1).ToString, 2) & ".gif" : Next
            Dim myrndZh As Microsoft.VisualBasic.Collection = New Microsoft.VisualBasic.Collection()
            Dim ixp As Integer : Dim imgStr As String
' Indices from 0 to 39 are drawn until ten different ones are collected. The index text is the
' Collection key, so Contains rejects repeats.
mTesting:   ixp = Int(Rnd() * 40)
            If Not myrndZh.Contains(ixp.ToString) Then
                myrndZh.Add(picUrlArr(ixp), ixp.ToString)
                imgList += 1
            End If
            If imgList < 10 Then GoTo mTesting
            picUrlArr = Nothing
            Dim chFlowerImgsRr(9) As System.Drawing.Bitmap
            Dim request As System.Net.WebRequest = Nothing
            Dim response As System.Net.WebResponse = Nothing
            Try
                For j As Integer = 0 To 9
                    ' VB Collection items are numbered from 1, hence j + 1.
                    imgStr = myrndZh(j + 1)
                    request = System.Net.WebRequest.Create(imgStr)
                    request.Timeout = 3000
                    response = request.GetResponse()
                    chFlowerImgsRr(j) = New Drawing.Bitmap(response.GetResponseStream)
                    response.Close()
                Next
                request.Abort()
                response.Close()
            Catch ex As Exception
                ' Any failed download replaces the array with a two-slot one (upper bound 1). The
                ' Length > 2 test below then fails, and arrPartImg is left as it was.
                chFlowerImgsRr = New Drawing.Bitmap(1) {}
            End Try
            myrndZh.Clear()

            ' Only a complete set of ten images reaches this point. Each flower then takes one of
            ' them at random, Int(Rnd()*10) being 0–9.
            If chFlowerImgsRr.Length > 2 Then
                Dim arrLng As Int16 = w0 / 20
                ReDim arrPartImg(arrLng)
                For i As Integer = 0 To UBound(arrPartImg)
                    arrPartImg(i).x = -100 + Rnd() * (w0 - 100)
                    arrPartImg(i).y = -100
                    arrPartImg(i).vx = 3
                    arrPartImg(i).vy = Rnd() * 10 + 2
                    arrPartImg(i).img = chFlowerImgsRr(Int(Rnd() * 10))
                Next
            End If
            chFlowerImgsRr = Nothing
        Else
            ' The ten petal URLs are fixed, numbered 01 to 10.
            Dim chFlowerImgsRr(9) As System.Drawing.Bitmap
            Dim request As System.Net.WebRequest = Nothing
            Dim response As System.Net.WebResponse = Nothing
            Dim imgStr As String
            Try
                For i As Integer = 0 To 9
                    imgStr = "http://www.wordpics.example/source/imagezy/QJZHC_花瓣-" & Right("0" & (i + 1).ToString, 2) & ".gif"
                    request = System.Net.WebRequest.Create(imgStr)
                    request.Timeout = 3000
                    response = request.GetResponse()
                    chFlowerImgsRr(i) = New Drawing.Bitmap(response.GetResponseStream)
                    ' MakeTransparent turns every pure-black pixel of the petal transparent.
                    chFlowerImgsRr(i).MakeTransparent(Drawing.Color.Black)
                Next
                request.Abort()
                response.Close()
            Catch ex As Exception
                chFlowerImgsRr = New Drawing.Bitmap(1) {}
            End Try
            ' After a failed download the two-slot fallback gives lng = 1. That fails the test,
            ' and arrPartImg becomes two default elements.
            Dim lng As Integer = chFlowerImgsRr.Length - 1
            If lng > 2 Then
                Dim arrLng As Int16 = w0 / 20
                ReDim arrPartImg(arrLng)
                For i As Integer = 0 To UBound(arrPartImg)
                    arrPartImg(i).x = Rnd() * w0
                    arrPartImg(i).y = -100
                    arrPartImg(i).vx = 2
                    arrPartImg(i).vy = Rnd() * 8 + 2
                    arrPartImg(i).img = chFlowerImgsRr(Int(Rnd() * lng))
                Next
                chFlowerImgsRr = Nothing
            Else
                ReDim arrPartImg(1)
            End If
        End If
        ' Only the local references are dropped and a collection is forced; the particles keep
        ' their bitmaps.
        clrA = Nothing : clrB = Nothing : clrC = Nothing : clrD = Nothing : clrE = Nothing : clrImgF = Nothing : clrImgG = Nothing
        GC.Collect()
    End Sub
    ''' <summary>
    ''' Draws an eight-petal flower shrW px across. One petal is drawn with a gradient from
    ''' clrArray(0) to clrArray(1) and cloned. The canvas is then turned repeatedly to make seven
    ''' more copies, all eight are drawn together, and a centre disc shading from clrArray(1) to
    ''' clrArray(2) is added. clrArray therefore needs three entries.
    ''' </summary>
    Friend Function DrawFlower(ByVal shrW As Int16, ByVal clrArray() As Drawing.Color) As Drawing.Image
        Dim drw As DrawBuffer = Nothing
        drw.bitSave = New Drawing.Bitmap(shrW, shrW)
        drw.grpDraw = Drawing.Graphics.FromImage(drw.bitSave)
        drw.grpDraw.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        drw.grpDraw.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

        Dim chFlowerImgs(7) As Drawing.Image
        ' For shrW = 60 the petal points are (0,30), (5,45), (15,35), (25,30), (15,25), (5,15) and
        ' (0,30). Seven points make two cubic Béziers, forming a closed lobe from the left edge to
        ' 5/12 of the width.
        Dim ptt As Drawing.PointF = New Drawing.PointF(0, shrW / 2), pts As Drawing.PointF = New Drawing.PointF(shrW / 12, shrW * 9 / 12)
        Dim ptq As Drawing.PointF = New Drawing.PointF(shrW / 4, shrW * 7 / 12), ptw As Drawing.PointF = New Drawing.PointF(shrW * 5 / 12, shrW / 2)
        Dim ptr As Drawing.PointF = New Drawing.PointF(shrW / 4, shrW * 5 / 12), pty As Drawing.PointF = New Drawing.PointF(shrW / 12, shrW / 4)
        Dim ptu As Drawing.PointF = ptt
        Dim myPoints() As Drawing.PointF = {ptt, pts, ptq, ptw, ptr, pty, ptu}
        Dim myrects As Drawing.Rectangle
        Dim myGraphs As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        myGraphs.AddBeziers(myPoints)
        Dim myGradientBrush As Drawing2D.PathGradientBrush
        myGradientBrush = New Drawing2D.PathGradientBrush(myGraphs)
        myGradientBrush.CenterColor = clrArray(0)
        ' The gradient centre sits at the petal's base near the left edge, so the petal is
        ' brightest there.
        myGradientBrush.CenterPoint = New Drawing.Point(shrW \ 12, shrW \ 2)
        Dim colors() As Drawing.Color = {clrArray(1)}
        myGradientBrush.SurroundColors = colors
        drw.grpDraw.FillPath(myGradientBrush, myGraphs)
        ' The first clone holds the single, unrotated petal. The later copies are made from it.
        chFlowerImgs(0) = CType(drw.bitSave.Clone(), Drawing.Image)
        ' The rotations add up, because each call adds 45·i degrees on top of the previous turns.
        ' The total angles are 45, 135, 270, 450, 675, 945 and 1260 degrees, which modulo 360 are
        ' 45, 135, 270, 90, 315, 225 and 180. Together with the original at 0 they cover all eight
        ' 45° positions. Clearing the canvas before each draw keeps one petal per clone.
        For i As Byte = 1 To 7
            drw.grpDraw.TranslateTransform(shrW / 2, shrW / 2)
            drw.grpDraw.RotateTransform(45 * i)
            drw.grpDraw.TranslateTransform(-shrW / 2, -shrW / 2)
            drw.grpDraw.Clear(Drawing.Color.FromArgb(0, 0, 0, 0))
            drw.grpDraw.DrawImage(chFlowerImgs(0), 0, 0)
            chFlowerImgs(i) = CType(drw.bitSave.Clone(), Drawing.Image)
        Next
        ' The canvas is still turned 180° when the eight petals are combined. That has no visible
        ' effect, because both the full set of petals and the centred disc look the same after a
        ' half turn.
        drw.grpDraw.Clear(Drawing.Color.FromArgb(0, 0, 0, 0))
        For i As Byte = 0 To 7
            drw.grpDraw.DrawImage(chFlowerImgs(i), 0, 0)
        Next
        Dim gb As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        ' The centre disc is shrW/6 across, centred on the image. For shrW = 60 it is 10×10 at
        ' (25,25).
        myrects = New Drawing.Rectangle(shrW * 5 / 12, shrW * 5 / 12, shrW / 6, shrW / 6)
        gb.AddEllipse(myrects)
        myGradientBrush = New Drawing2D.PathGradientBrush(gb)
        myGradientBrush.CenterColor = clrArray(1)
        colors = {clrArray(2)}
        myGradientBrush.SurroundColors = colors
        drw.grpDraw.FillPath(myGradientBrush, gb)
        Dim DrawedBitmap As Drawing.Image = CType(drw.bitSave.Clone(), Drawing.Image)
        drw.bitSave.Dispose() : drw.grpDraw.Dispose()
        Return DrawedBitmap
    End Function
    ''' <summary>
    ''' Sets up w0/40 + 1 red hearts. Each starts at the bottom edge with a vertical speed of -1 to
    ''' -5 and a sideways speed of 0–2, mostly positive. Each heart gets its own bitmap.
    ''' </summary>
    Friend Sub GetHeartArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim heartWid As Int16 = 80
        Dim arrLng As Int16 = w0 / 40
        ReDim arrPartImg(arrLng)
        Randomize()
        Dim clr As Drawing.Color = Drawing.Color.Red, clrTr As Drawing.Color = Drawing.Color.FromArgb(50, 255, 0, 0)
        For i As Integer = 0 To arrLng
            arrPartImg(i).x = Rnd() * w0
            arrPartImg(i).y = h0
            arrPartImg(i).vx = Rnd() * 2 * System.Math.Sign(Rnd() - 0.3)
            arrPartImg(i).vy = -(Rnd() * 4 + 1)
            arrPartImg(i).dltR = arrPartImg(i).x + Rnd() * 50
            arrPartImg(i).dltL = arrPartImg(i).x - Rnd() * 50
            ' The heart height is from 20 to w0/10 + 20 px, and the width is 1.5 times that. For
            ' example, 40 gives a 60×40 heart.
            heartWid = Rnd() * w0 / 10 + 20
            arrPartImg(i).img = DrawHeart(heartWid * 3 / 2, heartWid, clr, clrTr)
        Next
    End Sub
    ''' <summary>
    ''' Sets up w0/40 + 1 bubbles. Each starts 80 px below the bottom with a vertical speed of -2 to
    ''' -6, and each has its own size and colour.
    ''' </summary>
    Friend Sub GetBallArr(ByVal w0 As Single, ByVal h0 As Single)
        Dim heartWid As Int16 = 80, clrArr As Int16
        Dim arrLng As Int16 = w0 / 40
        ReDim arrPartImg(arrLng)
        Dim clrArray() As Drawing.Color = {Drawing.Color.Red, Drawing.Color.Green, Drawing.Color.Blue, Drawing.Color.Aqua, Drawing.Color.Magenta, _
                Drawing.Color.Lime, Drawing.Color.Yellow}
        clrArr = 0
        Randomize()
        For i As Integer = 0 To arrLng
            arrPartImg(i).x = Rnd() * w0
            arrPartImg(i).y = h0 + 80
            arrPartImg(i).vx = Rnd() * (System.Math.Sign(Rnd() - 0.3))
            arrPartImg(i).vy = -(Rnd() * 4 + 2)
            arrPartImg(i).dltR = arrPartImg(i).x + Rnd() * 50
            arrPartImg(i).dltL = arrPartImg(i).x - Rnd() * 50
            ' Rnd()*6 is rounded into 0–6, so all seven colours can be chosen, with red and yellow
            ' at half the chance of the others. The bubble size is 30 to w0/10 + 30 px.
            clrArr = Rnd() * 6
            heartWid = CInt(Rnd() * w0 / 10) + 30
            arrPartImg(i).img = DrawBobble(heartWid, heartWid, clrArray(clrArr))
        Next
        clrArray = Nothing
    End Sub
    ''' <summary>
    ''' Draws a translucent bubble: a tinted rim with a clear middle, plus a soft white highlight.
    ''' </summary>
    Friend Function DrawBobble(ByVal w As Int16, ByVal h As Int16, ByVal clr As Drawing.Color) As Drawing.Bitmap
        Dim clr0 As Drawing.Color = Drawing.Color.FromArgb(100, 255, 255, 255) '白色
        Dim clr1 As Drawing.Color = Drawing.Color.FromArgb(100, clr.R, clr.G, clr.B) '常色
        Dim clr2 As Drawing.Color = Drawing.Color.FromArgb(40, clr.R, clr.G, clr.B) '迷色
        Dim clr3 As Drawing.Color = Drawing.Color.FromArgb(0, 255, 255, 255) '透色

        Dim clrArr() As Drawing.Color = New Drawing.Color() {clr0, clr1, clr2, clr3, clr3}
        Dim drw As DrawBuffer = Nothing
        drw.bitSave = New Drawing.Bitmap(w, h)
        drw.grpDraw = Drawing.Graphics.FromImage(drw.bitSave)

        ' For a path gradient, InterpolationColors position 0 is the ellipse edge and 1 is its
        ' centre. So the edge is semi-white, at 0.04 the colour is the tint at alpha 100, at 0.1
        ' it is the tint at alpha 40, and from 0.15 inward it is fully transparent.
        Dim arrpos() As Single = {0.0F, 0.04F, 0.1F, 0.15F, 1.0F}
        Dim myColorBlend As New Drawing2D.ColorBlend()
        myColorBlend.Positions = arrpos
        myColorBlend.Colors = clrArr

        Dim myGraphs As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        Dim myrects As Drawing.Rectangle = New Drawing.Rectangle(0, 0, w, h)
        myGraphs.AddEllipse(myrects)
        Dim myGradientBrush As Drawing2D.PathGradientBrush = New Drawing2D.PathGradientBrush(myGraphs)

        myGradientBrush.InterpolationColors = myColorBlend
        drw.grpDraw.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        drw.grpDraw.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        drw.grpDraw.FillPath(myGradientBrush, myGraphs)

        Dim gb As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        ' The highlight box starts 10 px above the top edge. For w = 80 it is 10×20 at (20,-10).
        myrects = New Drawing.Rectangle(w / 4, -10, w / 8, w / 4)
        gb.AddEllipse(myrects)
        myGradientBrush = New Drawing2D.PathGradientBrush(gb)

        clr0 = Drawing.Color.FromArgb(255, 255, 255, 255) '白色
        clr1 = Drawing.Color.FromArgb(0, 255, 255, 255) '透色
        clrArr = New Drawing.Color() {clr1, clr0, clr0, clr0}
        ' The second blend makes the highlight's edge transparent and everything from 30% inward
        ' opaque white, which gives it a soft outline.
        arrpos = {0.0F, 0.3F, 0.5F, 1.0F}
        Dim myColorBlend2 As Drawing2D.ColorBlend = New Drawing2D.ColorBlend()
        myColorBlend2.Positions = arrpos
        myColorBlend2.Colors = clrArr

        myGradientBrush = New Drawing2D.PathGradientBrush(gb)
        myGradientBrush.InterpolationColors = myColorBlend2
        ' The highlight is turned 40° about the bitmap's top-left corner.
        drw.grpDraw.RotateTransform(40)
        drw.grpDraw.FillPath(myGradientBrush, gb)
        Dim DrawedBitmap As Drawing.Bitmap = CType(drw.bitSave.Clone(), Drawing.Bitmap)
        drw.bitSave.Dispose() : drw.grpDraw.Dispose()
        Return DrawedBitmap
    End Function
    ''' <summary>
    ''' Draws a w×h heart with a gradient from clr1 at the centre to clr2 at the edge, and returns a
    ''' clone.
    ''' </summary>
    Friend Function DrawHeart(ByVal w As Int16, ByVal h As Int16, ByVal clr1 As Drawing.Color, ByVal clr2 As Drawing.Color) As Drawing.Image
        Dim drw As DrawBuffer = Nothing
        drw.bitSave = New Drawing.Bitmap(w, h)
        drw.grpDraw = Drawing.Graphics.FromImage(drw.bitSave)
        drw.grpDraw.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Thirteen points make four cubic Béziers, mirrored about x = w/2. They run from the top
        ' notch (w/2, h/5) around the left lobe to the bottom tip (w/2, h), then up the right lobe
        ' and back to the notch.
        Dim pt1 As Drawing.PointF = New Drawing.PointF(w / 2, h / 5), pt2 As Drawing.PointF = New Drawing.PointF(w * 3 / 8, h / 10)
        Dim pt3 As Drawing.PointF = New Drawing.PointF(w / 4, 0), pt4 As Drawing.PointF = New Drawing.PointF(w / 8, h / 5)
        Dim pt5 As Drawing.PointF = New Drawing.PointF(0, h / 3), pt6 As Drawing.PointF = New Drawing.PointF(w / 4, h * 4 / 5)
        Dim pt7 As Drawing.PointF = New Drawing.PointF(w / 2, h), pt8 As Drawing.PointF = New Drawing.PointF(w * 3 / 4, h * 4 / 5)
        Dim pt9 As Drawing.PointF = New Drawing.PointF(w, h / 3), pt10 As Drawing.PointF = New Drawing.PointF(w * 7 / 8, h / 5)
        Dim pt11 As Drawing.PointF = New Drawing.PointF(w * 3 / 4, 0), pt12 As Drawing.PointF = New Drawing.PointF(w * 5 / 8, h / 10)
        Dim pt13 As Drawing.PointF = pt1
        Dim myPoints() As Drawing.PointF = {pt1, pt2, pt3, pt4, pt5, pt6, pt7, pt8, pt9, pt10, pt11, pt12, pt13}
        Dim myGraphs As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath()
        myGraphs.AddBeziers(myPoints)
        Dim myGradientBrush As Drawing2D.PathGradientBrush
        myGradientBrush = New Drawing2D.PathGradientBrush(myGraphs)
        myGradientBrush.CenterColor = clr1
        Dim colors() As Drawing.Color = {clr2}
        myGradientBrush.SurroundColors = colors
        drw.grpDraw.FillPath(myGradientBrush, myGraphs)
        Dim DrawedBitmap As Drawing.Image = CType(drw.bitSave.Clone(), Drawing.Image)
        drw.bitSave.Dispose() : drw.grpDraw.Dispose()
        Return DrawedBitmap
    End Function
    ''' <summary>
    ''' Draws a five-petal flower shrW pixels across: pink petals round a yellow centre.
    ''' </summary>
    Friend Function Flower(ByVal shrW As Int16) As Drawing.Bitmap
        Dim bit As New Drawing.Bitmap(shrW, shrW)
        Dim grp As Graphics = Graphics.FromImage(bit)
        grp.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        grp.TranslateTransform(shrW / 2, shrW / 2)
        ' With the origin moved to the centre, each petal runs from the centre to the top edge.
        ' The petal is shrW/4 wide; for shrW = 40 it is 10×20 at (-5,-20). Five turns of 72°
        ' complete the circle.
        Dim petal As New Drawing.RectangleF(-shrW / 8, -shrW / 2, shrW / 4, shrW / 2)
        For i As Integer = 0 To 4
            grp.FillEllipse(New SolidBrush(Drawing.Color.FromArgb(200, 255, 105, 180)), petal)
            grp.RotateTransform(72)
        Next
        ' The centre disc is shrW\5 across, centred on the origin. For shrW = 40 it is 8×8 at
        ' (-4,-4).
        grp.FillEllipse(Brushes.Yellow, -shrW \ 10, -shrW \ 10, shrW \ 5, shrW \ 5)
        grp.Dispose()
        Return bit
    End Function
End Module
