Imports System.IO
Imports System.Xml
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Security.Cryptography
''' <summary>
''' Shared helpers that read module-level state defined elsewhere (DirPath, word, arrDzlb, MdbTable,
''' MdbRow, MyMm, FormMain) and call ModSub.DataSeek. The functions are mostly independent entry
''' points. GetSonString builds on CountSonString and SonIndexMonth, and many parsers build on
''' GetSonString. DcJmJmZf takes its shift from NumLongToShort, and GetCmNoe takes its shuffle order
''' from GetSjs.
''' </summary>
Module ModFunction
    Declare Auto Function GetDC Lib "user32" (ByVal hwnd As Integer) As IntPtr
    Declare Function LoadCursorFromFile Lib "user32" Alias "LoadCursorFromFileA" (ByVal lpFileName As String) As IntPtr
    ''' <summary>
    ''' Declared with Auto; the parameterless Sub of the same name further down overloads it by
    ''' signature and calls this API entry.
    ''' </summary>
    Public Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As Int32, ByVal max As Int32) As Boolean
    '检测网络连接
    Public Declare Function InternetCheckConnection Lib "wininet.dll" Alias "InternetCheckConnectionA" (ByVal lpszUrl As String, ByVal dwFlags As Integer, ByVal dwReserved As Integer) As Integer
    ''' <summary>
    ''' Splits an English word into up to five pieces joined by "_". The pieces are tried as growing
    ''' prefixes at up to five nested levels. At each level a candidate counts as a match if it is
    ''' in the prefix list (first level only), in the root list, or gives a True from
    ''' ModSub.DataSeek for a CM lookup in yyck. Trailing "i"/"a" is retried as "y"/"e". A level
    ''' that finds nothing removes its piece so the enclosing loop can try a longer one. The result
    ''' comes from the SplitEnd merge and tail step.
    ''' </summary>
    Public Function YyCmFj(ByVal xcm As String) As String
        Dim cmFb As String
        Dim j, i, ci As Integer
        Dim ok As Boolean
        Dim n, cont, y(), zk(), fz(), mdbName As String
        Dim x, t As Integer
        Dim zh As String
        Dim strFile As String
        Dim onebyone(), prefix(), suffix() As String
        Dim strHz, strFz As String

        ' Starting empty matters because the result is only set on a GoTo SplitEnd path. Otherwise
        ' the tail step at the end works from whatever pieces were collected.
        YyCmFj = ""
        strFile = "E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\English\词根.txt"
        onebyone = Nothing
        ' The three word lists are loaded from fixed files on every call. If a file is absent its
        ' array stays Nothing, and the later Array.IndexOf calls raise an exception.
        ' ReadFileToArray2 also leaves a trailing Nothing element in each array.
        ok = ReadFileToArray2(strFile, onebyone)
        strFile = "E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\English\前缀.txt"
        prefix = Nothing
        ok = ReadFileToArray2(strFile, prefix)
        strFile = "E:\第二编程项目\telvivik-.Net2.0\数据库\原始数据文件\English\后缀.txt"
        suffix = Nothing
        ok = ReadFileToArray2(strFile, suffix)
        cont = "yyck"
        mdbName = DirPath & "data\yyck.mdb"
        '先判断连接的问题
        x = InStr(xcm, "-")
        ' Splits on the hyphen only when there is exactly one, because the first and last hyphen
        ' positions then coincide. For example "well-known" becomes "well_-_known". Words with two
        ' or more hyphens fall through to the normal splitting.
        If x > 0 Then
            If x = InStrRev(xcm, "-") Then
                YyCmFj = Mid(xcm, 1, x - 1) & "_-_" & Mid(xcm, x + 1)
                Return YyCmFj
            End If
        End If
        ' Words of three characters or fewer are returned unchanged without any lookup.
        If xcm.Length <= 3 Then
            Return xcm
        End If
        '先判断是否是一个迄今为止在字典中的一个单词
        Dim xArr As New Collection
        Dim str As String
        ' The first level tries every prefix length i of the whole word. After a match, str is
        ' reused to hold the rest of the word, and the next level works on it.
        For i = 1 To xcm.Length
            ok = False
            str = Mid(xcm, 1, i)
            ' The prefix list is consulted only at this first level. Deeper levels check roots,
            ' the database and, at the last position, the suffix list.
            t = Array.IndexOf(prefix, str) '一个词根或者后缀刚好是他。
            If t >= 0 Then
                xArr.Add(str)
                ok = True
                If i >= xcm.Length Then
                    Exit For
                End If
                str = Mid(xcm, i + 1)
            Else
                t = Array.IndexOf(onebyone, str)
                If t >= 0 Then
                    xArr.Add(str)
                    ok = True
                    If i >= xcm.Length Then
                        Exit For
                    End If
                    str = Mid(xcm, i + 1)
                Else
                    n = "select CY from " & cont & " where (CM='" & Replace(str, "'", "''") & "')"
                    ok = ModSub.DataSeek(mdbName, cont, n)
                    If ok = True Then
                        xArr.Add(str)
                        ok = True
                        If i >= xcm.Length Then
                            Exit For
                        End If
                        str = Mid(xcm, i + 1)
                    Else
                        ' This is a spelling-variant retry. If "happi" is not found but "happy"
                        ' is, the stored piece is still "happi", so the pieces still concatenate
                        ' back to xcm.
                        y = {"i", "a"}
                        zk = {"y", "e"}
                        For t = 0 To UBound(y)
                            If Right(str, 1) = y(t) Then
                                zh = Mid(str, 1, str.Length - 1) & zk(t)
                                n = "select CY from " & cont & " where (CM='" & Replace(zh, "'", "''") & "')"
                                ok = ModSub.DataSeek(mdbName, cont, n)
                                If ok = True Then
                                    xArr.Add(str)
                                    ok = True
                                    str = Mid(xcm, i + 1)
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            ' The second level scans prefixes of the remainder str in the same order as the first.
            ' It adds a suffix rule for a piece that ends exactly at the remainder's end.
            If ok = True Then
                For j = 1 To str.Length
                    ok = False
                    cmFb = Mid(str, 1, j)
                    t = Array.IndexOf(onebyone, cmFb)
                    If t >= 0 Then
                        xArr.Add(cmFb)
                        ok = True
                        If j < str.Length Then
                            cmFb = Mid(str, j + 1)
                        Else
                            ' Here the second piece is the whole remainder, so xArr(1) & xArr(2)
                            ' already equals xcm and the pair is returned without a check.
                            YyCmFj = xArr(1) & "_" & xArr(2)
                            GoTo SplitEnd
                        End If
                    Else
                        n = "select CY from " & cont & " where (CM='" & Replace(cmFb, "'", "''") & "')"
                        ok = ModSub.DataSeek(mdbName, cont, n) '查找是否存在后缀
                        If ok = True Then
                            xArr.Add(cmFb)
                            ok = True
                            If j < str.Length Then
                                cmFb = Mid(str, j + 1)
                            Else
                                zh = xArr(1) & xArr(2)
                                ' A two-piece result is accepted only if joining the pieces
                                ' rebuilds the original word exactly.
                                If zh = xcm Then
                                    YyCmFj = xArr(1) & "_" & xArr(2)
                                    GoTo SplitEnd
                                End If
                            End If
                        ElseIf j = str.Length Then
                            t = Array.IndexOf(suffix, cmFb)
                            If t >= 0 Then
                                If j = str.Length Then
                                    xArr.Add(cmFb)
                                    ok = True
                                    YyCmFj = xArr(1) & "_" & xArr(2)
                                    GoTo SplitEnd
                                End If
                            ElseIf cmFb.Length <= 2 Then
                                xArr.Add(cmFb)
                                ok = True
                                YyCmFj = xArr(1) & "_" & xArr(2)
                                GoTo SplitEnd
                            End If
                        Else
                            y = {"i", "a"}
                            zk = {"y", "e"}
                            For t = 0 To UBound(y)
                                If Right(cmFb, 1) = y(t) Then
                                    zh = Mid(cmFb, 1, cmFb.Length - 1) & zk(t)
                                    n = "select CY from " & cont & " where (CM='" & Replace(zh, "'", "''") & "')"
                                    ok = ModSub.DataSeek(mdbName, cont, n)
                                    If ok = True Then
                                        xArr.Add(cmFb)
                                        ok = True
                                        cmFb = Mid(str, j + 1)
                                        Exit For
                                    End If
                                End If
                            Next
                        End If
                    End If
                    ' The third level repeats the scheme on cmFb, the text left after the second
                    ' piece. Its joins check three pieces against xcm.
                    If ok = True Then
                        For s As Integer = 1 To cmFb.Length  ',最后的后缀需要单独分离出来。
                            ok = False
                            strHz = Mid(cmFb, 1, s)
                            t = Array.IndexOf(onebyone, strHz)
                            If t >= 0 Then
                                xArr.Add(strHz)
                                ok = True
                                If s < cmFb.Length Then
                                    strHz = Mid(cmFb, s + 1)
                                Else
                                    zh = xArr(1) & xArr(2) & xArr(3)
                                    If zh = xcm Then
                                        YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3)
                                        GoTo SplitEnd
                                    End If
                                End If
                            Else
                                n = "select CY from " & cont & " where (CM='" & Replace(strHz, "'", "''") & "')"
                                ok = ModSub.DataSeek(mdbName, cont, n)
                                If ok = True Then
                                    xArr.Add(strHz)
                                    ok = True
                                    If s < cmFb.Length Then
                                        strHz = Mid(cmFb, s + 1)
                                    Else
                                        zh = xArr(1) & xArr(2) & xArr(3)
                                        If zh = xcm Then
                                            YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3)
                                            GoTo SplitEnd
                                        End If
                                    End If
                                ElseIf s = cmFb.Length Then
                                    t = Array.IndexOf(suffix, strHz) '看是后缀还是词根
                                    If t >= 0 Then
                                        '通过后继推断
                                        If s = cmFb.Length Then
                                            xArr.Add(strHz)
                                            ok = True
                                            YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3)
                                            GoTo SplitEnd
                                        End If
                                    ElseIf strHz.Length <= 2 Then
                                        xArr.Add(strHz)
                                        ok = True
                                        YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3)
                                        GoTo SplitEnd
                                    End If
                                Else
                                    y = {"i", "a"}
                                    zk = {"y", "e"}
                                    For t = 0 To UBound(y)
                                        If Right(strHz, 1) = y(t) Then
                                            zh = Mid(strHz, 1, strHz.Length - 1) & zk(t)
                                            n = "select CY from " & cont & " where (CM='" & Replace(zh, "'", "''") & "')"
                                            ok = ModSub.DataSeek(mdbName, cont, n)
                                            If ok = True Then
                                                xArr.Add(strHz)
                                                ok = True
                                                strHz = Mid(cmFb, s + 1)
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            ' The fourth level repeats the scheme on strHz, the text left after
                            ' the third piece.
                            If ok = True Then
                                For w As Integer = 1 To strHz.Length  ',最后的后缀需要单独分离出来。
                                    ok = False
                                    strFz = Mid(strHz, 1, w)
                                    t = Array.IndexOf(onebyone, strFz)
                                    If t >= 0 Then
                                        xArr.Add(strFz)
                                        ok = True
                                        If w < strHz.Length Then
                                            strFz = Mid(strHz, w + 1)
                                        Else
                                            zh = xArr(1) & xArr(2) & xArr(3) & xArr(4)
                                            If zh = xcm Then
                                                YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3) & "_" & xArr(4)
                                                GoTo SplitEnd
                                            End If
                                        End If
                                    Else
                                        n = "select CY from " & cont & " where (CM='" & Replace(strFz, "'", "''") & "')"
                                        ok = ModSub.DataSeek(mdbName, cont, n)
                                        If ok = True Then
                                            xArr.Add(strFz)
                                            ok = True
                                            If w < strHz.Length Then
                                                strFz = Mid(strHz, w + 1)
                                            Else
                                                zh = xArr(1) & xArr(2) & xArr(3) & xArr(4)
                                                If zh = xcm Then
                                                    YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3) & "_" & xArr(4)
                                                    GoTo SplitEnd
                                                End If
                                            End If
                                        ElseIf w = strHz.Length Then
                                            t = Array.IndexOf(suffix, strFz) '看是后缀还是词根
                                            If t >= 0 Then
                                                '通过后继推断
                                                If w = strHz.Length Then
                                                    xArr.Add(strFz)
                                                    ok = True
                                                    YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3) & "_" & xArr(4)
                                                    GoTo SplitEnd
                                                End If
                                            ElseIf strFz.Length <= 2 Then
                                                xArr.Add(strFz)
                                                ok = True
                                                YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3) & "_" & xArr(4)
                                                GoTo SplitEnd
                                            End If
                                        Else
                                            y = {"i", "a"}
                                            zk = {"y", "e"}
                                            For t = 0 To UBound(y)
                                                If Right(strFz, 1) = y(t) Then
                                                    zh = Mid(strFz, 1, strFz.Length - 1) & zk(t)
                                                    n = "select CY from " & cont & " where (CM='" & Replace(zh, "'", "''") & "')"
                                                    ok = ModSub.DataSeek(mdbName, cont, n)
                                                    If ok = True Then
                                                        xArr.Add(strFz)
                                                        ok = True
                                                        strFz = Mid(strHz, w + 1)
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                    ' Once a fourth piece is accepted, whatever remains in strFz
                                    ' is appended as a fifth piece without any lookup, and five
                                    ' pieces are returned.
                                    If ok = True Then
                                        xArr.Add(strFz)
                                        ok = True
                                        YyCmFj = xArr(1) & "_" & xArr(2) & "_" & xArr(3) & "_" & xArr(4) & "_" & xArr(5)
                                        GoTo SplitEnd
                                    End If
                                Next
                                '最后的合并检测，
                                If ok = False Then xArr.Remove(3)
                            End If
                        Next
                        ' After the deeper loop ends without success, the second piece is removed.
                        ' The next, longer j can then be tried against an xArr that holds only the
                        ' first piece.
                        If ok = False Then
                            xArr.Remove(2)
                        End If
                    End If
                Next
                ' This is the same backtracking at the first level, so the outer loop restarts
                ' from an empty xArr with a longer prefix.
                If ok = False Then
                    xArr.Remove(1)
                End If
            End If
        Next
SplitEnd:
        ' The merge pass runs only when there are more than two pieces. Each adjacent pair whose
        ' concatenation is in the root list replaces both pieces, and i skips the partner. For
        ' "un","break","able" with "breakable" in the root list, the result is "un_breakable".
        If xArr.Count > 2 Then
            Dim xArr2 As New Collection
            For i = 1 To xArr.Count
                If i <= xArr.Count - 1 Then
                    strHz = xArr(i) & xArr(i + 1)
                Else
                    strHz = xArr(i)
                End If
                t = Array.IndexOf(onebyone, strHz)
                ok = False
                If t >= 0 Then
                    ok = True
                End If
                If ok = True Then
                    xArr2.Add(strHz)
                    ' Changing the For variable inside the loop is allowed in VB. It makes the
                    ' next iteration start after the merged partner.
                    i = i + 1
                Else
                    xArr2.Add(xArr(i))
                End If
            Next
            YyCmFj = ""
            For i = 1 To xArr2.Count
                YyCmFj = YyCmFj & xArr2(i) & "_"
            Next
            ' Drops the trailing "_" left by the joining loop above.
            YyCmFj = Mid(YyCmFj, 1, YyCmFj.Length - 1)
            xArr2.Clear()
        End If
        ' If the joined pieces do not rebuild xcm, one occurrence of their text is removed from
        ' xcm and the leftover is appended without a separator. For example, "walk_ing" for
        ' "walkings" becomes "walk_ings".
        zh = Replace(YyCmFj, "_", "")
        If zh <> xcm Then
            strHz = Replace(xcm, zh, "", , -1)
            YyCmFj &= strHz
        End If
        ' Releases the word lists; they are loaded from disk again on every call.
        onebyone = Nothing
        prefix = Nothing
        suffix = Nothing
    End Function '将一个单词分解成若干个词根后缀
    ''' <summary>
    ''' Loads an image file and re-encodes it into memory in the format chosen by the file's last
    ''' three characters. It returns a new Bitmap built from those bytes. The source Bitmap is
    ''' disposed, which releases the lock GDI+ holds on the file.
    ''' </summary>
    Public Function ReadImgForStream(ByVal imgFile As String) As Bitmap
        Dim bitSave2 As New Bitmap(imgFile)
        Dim ms As New MemoryStream
        Dim ms2 As MemoryStream
        Dim buff As String
        Dim b() As Byte

        ' Checking three characters means ".jpeg" matches through "PEG". Any extension other than
        ' jpg, jpeg, gif or png returns Nothing.
        buff = Right(imgFile, 3)
        If UCase(buff) = "JPG" OrElse UCase(buff) = "PEG" Then
            bitSave2.Save(ms, Imaging.ImageFormat.Jpeg)
        ElseIf UCase(buff) = "GIF" Then
            bitSave2.Save(ms, Imaging.ImageFormat.Gif)
        ElseIf UCase(buff) = "PNG" Then
            bitSave2.Save(ms, Imaging.ImageFormat.Png)
        Else
            bitSave2.Dispose()
            Return Nothing
        End If
        ms.Flush()
        b = ms.ToArray()
        ms.Dispose()
        bitSave2.Dispose()
        ms2 = New MemoryStream
        ms2.Write(b, 0, b.Length)
        ms2.Position = 0
        ' Wrapping in a second New Bitmap copies the pixels. GDI+ needs the source stream alive
        ' for a bitmap loaded from a stream, so the copy is what allows ms2 to be disposed on the
        ' next line.
        ReadImgForStream = New Bitmap(New Bitmap(ms2))
        ms2.Dispose()
    End Function '将一个文件以Bitmap文本的形式保存。
    ''' <summary>
    ''' Returns Nothing when the file is missing or cannot be decoded; the exception is swallowed.
    ''' </summary>
    Public Function GetImgForArray(ByVal PicFile As String) As Bitmap
        Dim fs As System.IO.FileStream
        Dim bit As Drawing.Bitmap = Nothing
        If System.IO.File.Exists(PicFile) Then
            Try
                fs = New System.IO.FileStream(PicFile, IO.FileMode.Open, IO.FileAccess.Read) '打开文件流
                ' The file is copied into a MemoryStream so the FileStream can be closed at once.
                ' The MemoryStream is left open because an image loaded from a stream needs that
                ' stream for its lifetime.
                Dim ms As New IO.MemoryStream : fs.CopyTo(ms) : bit = Drawing.Bitmap.FromStream(ms) '加载图片
                fs.Close() '关闭文件流
                fs = Nothing
            Catch ex As Exception
            End Try
        End If
        Return bit
    End Function

    ''' <summary>
    ''' Shrinks a picture so its longer side is at most 800 pixels, then re-encodes it as JPEG at
    ''' quality 70. The result is written to a temporary file, which then overwrites the source. It
    ''' returns False if the file is missing, cannot be loaded, or saving fails.
    ''' </summary>
    Public Function ImgCompression(ByVal SourcePic As String) As Boolean
        If Not File.Exists(SourcePic) Then
            Return False
        End If
        Dim Pic As Drawing.Image = GetImgForArray(SourcePic)
        Dim myEnc As Imaging.Encoder
        Dim myEncaPic As Bitmap
        Dim myPicEncPar As Imaging.EncoderParameters
        Dim ECoeff, CImgInfo As Imaging.ImageCodecInfo
        Dim ImageW, ImageH As Integer
        Dim Ecopic, CopyPic As Drawing.Image
        Dim CopyPicName As String
        If Pic Is Nothing Then
            Return False
        End If
        '判断图片是否需要压缩,这里按具体需求修改
        If (Pic.Height > 800) Or (Pic.Width > 800) Then
            ' The aspect ratio is kept, and the assignment to Integer rounds the result. A
            ' 1600x1200 image gives 800x600. A 1000x3000 image gives a width of 1000/3.75 =
            ' 266.67, which rounds to 267, and a height of 800.
            If (Pic.Height > Pic.Width) Then
                ImageW = Pic.Width / (Pic.Height / 800)
                ImageH = 800
            Else
                ImageW = 800
                ImageH = Pic.Height / (Pic.Width / 800)
            End If
            Ecopic = Pic.GetThumbnailImage(ImageW, ImageH, Nothing, Nothing)
        Else
            Ecopic = Pic             '不需要压缩的，直接将文件覆盖，不删除原不真
        End If
        '图片压缩，用缩小图片再放大的方式，用No.Quality参数来压缩。
        ECoeff = Nothing
        CImgInfo = Nothing
        ' Finds the JPEG encoder among the installed GDI+ encoders. The parameter at index 0 then
        ' sets its quality.
        For i As Integer = 0 To Imaging.ImageCodecInfo.GetImageEncoders.Length - 1
            CImgInfo = Imaging.ImageCodecInfo.GetImageEncoders.GetValue(i) '按不同的格式，进行不同的图片设置。
            If CImgInfo.MimeType = "image/jpeg" Then
                ECoeff = CImgInfo
                Exit For
            End If
        Next
        myEncaPic = New Bitmap(Ecopic)                            '压缩图片。
        myPicEncPar = New Imaging.EncoderParameters
        Try
            myPicEncPar.Param(0) = New Imaging.EncoderParameter(Imaging.Encoder.Quality, 70) '控制压缩后的质量
            ' The temporary name comes from the shared word.ID, and the tempImg folder under
            ' DirPath must already exist.
            CopyPicName = DirPath & "tempImg\" & word.ID & ".jpg"
            If File.Exists(CopyPicName) Then File.Delete(CopyPicName)
            myEncaPic.Save(CopyPicName, ECoeff, myPicEncPar) '，因为转贴整篇文章，所以防止错误，所以将压缩过的图片保存在临时文件中。
            myEncaPic.Dispose()
            Ecopic.Dispose()
            Pic.Dispose()
            ' The source file is overwritten with JPEG data whatever its own extension is.
            File.Copy(CopyPicName, SourcePic, True)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Downloads a page with GET and decodes the body as GB2312 whatever the response declares. It
    ''' returns Nothing on any error, including an invalid URL or an HTTP error status, which
    ''' GetResponse raises as an exception.
    ''' </summary>
    Public Function ReadWebCode(ByVal myUrl As String) As String

        Try
            Dim hre As HttpWebRequest
            Dim hre2 As HttpWebResponse
            Dim uRi As New Uri(myUrl)

            hre = WebRequest.Create(uRi)
            hre.Method = "GET"
            hre2 = hre.GetResponse
            hre.KeepAlive = False
            Dim StmRead As New StreamReader(hre2.GetResponseStream, System.Text.Encoding.GetEncoding("GB2312"))
            Dim strHtml As String = StmRead.ReadToEnd()
            StmRead.Close() : hre2.Close()
            Return strHtml
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Looks up one row by numeric ID in the hfck table and decrypts its CY field with DcJmJmZf in
    ''' mode 2 and the shared key MyMm. The value is stored in word.cy and returned. The result is
    ''' Nothing unless exactly one row is found.
    ''' </summary>
    Public Function GetOneCy(ByVal strID As String) As String
        word.cy = Nothing
        Dim Ok As Boolean
        Dim mdbName, Sql0, contact As String
        contact = "hfck"
        mdbName = DirPath & "data\hfck.mdb"
        Sql0 = "select CY from " & contact & " where (ID=" & strID & ")"
        ' The query is run only when strID is numeric, which keeps the concatenated ID a plain
        ' number. Otherwise Ok stays False.
        If IsNumeric(strID) Then Ok = ModSub.DataSeek(mdbName, contact, Sql0)
        If Ok = True Then
            ' The row is read from the shared MdbTable, which this code expects ModSub.DataSeek to
            ' have filled. A count other than 1 leaves word.cy as Nothing.
            Dim pd As Int16 = MdbTable.Rows.Count
            If pd = 1 Then
                MdbRow = MdbTable.Rows(0)
                word.cy = MdbRow(0)
                word.cy = DcJmJmZf(word.cy, 2, MyMm) '解密常用词;2表示解密
            End If
        End If
        Return word.cy
    End Function
    '接口. 检查指定的 Internet 资源是否存在.
    Public Function ResourceExists(URL As String) As Boolean
        'Requires Imports System.Net
        Dim objRequest As WebRequest
        Dim objResponse As WebResponse

        If UCase(Mid(URL, 1, 3)) = "WWW" Then
            URL = "http://" & URL
        End If
        ' Create sits outside the Try, so a URL it cannot parse raises to the caller instead of
        ' returning False. Within the Try, a timeout after 5000 ms or an HTTP error status gives
        ' False.
        objRequest = System.Net.WebRequest.Create(URL)
        objRequest.Timeout = 5000
        Try
            objResponse = objRequest.GetResponse()
            objResponse.Close()
            ResourceExists = True
        Catch ex As Exception
            ResourceExists = False
        End Try
    End Function
    ''' <summary>
    ''' Passing -1 for both sizes asks Windows to trim the process working set. Any error is shown
    ''' in a message box rather than raised.
    ''' </summary>
    Public Sub SetProcessWorkingSetSize()
        Try
            Dim objProcess As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
            SetProcessWorkingSetSize(objProcess.Handle, -1, -1)
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub
    '****************************模块**************************************************
    Public Function LoadWebImage(ByVal ImageURL As String) As Bitmap
        Try
            ' The whole image is downloaded into memory. The stream stays referenced by the
            ' bitmap, as GDI+ requires, and any failure returns Nothing.
            Dim net As New System.Net.WebClient
            Dim ms As New System.IO.MemoryStream(net.DownloadData(ImageURL))
            Dim men As Drawing.Bitmap = Drawing.Bitmap.FromStream(ms)
            Return men
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    '***************************************
    Public Function GetCmNoe(ByVal strWord As String, ByRef arrCmDz() As String) As Boolean
        Dim arrCm(Len(strWord) - 1) As String
        Dim strList As String
        Dim arrDzRc() As Int16
        Dim i, j, k As Int32
        Dim ok As Boolean
        Dim dzSl As Int32

        For i = 0 To Len(strWord) - 1
            arrCm(i) = Mid(strWord, i + 1, 1)
        Next
        ' dzSl is the upper bound, so the array has 2n slots: n distractors in slots 0..n-1 and
        ' the word's characters in slots n..2n-1.
        dzSl = Len(strWord) * 2 - 1 '共需要多个增字。
        ReDim arrCmDz(dzSl)

        Randomize()
        ' Draws again until an entry is not one of the word's characters, so arrDzlb needs at
        ' least one such entry for this loop to end. Distractors may repeat each other.
        For i = 1 To dzSl + 1 - Len(strWord)
            Do
                ' Rnd is in [0,1), so Int(Rnd * Length) is an index from 0 to Length-1.
                j = Int(Rnd() * arrDzlb.Length)
                strList = arrDzlb(j)
                k = Array.IndexOf(arrCm, strList)
            Loop Until k = -1
            arrCmDz(i - 1) = strList
        Next
        For i = 1 To Len(strWord)
            arrCmDz(i + Len(strWord) - 1) = arrCm(i - 1)
        Next
        arrDzRc = Nothing
        ' GetSjs returns a random ordering of 0..dzSl, which is used as the order for reading the
        ' slots.
        ok = GetSjs(0, CType(dzSl, Int16), arrDzRc)
        strList = Nothing
        For i = 0 To dzSl
            strList &= arrCmDz(arrDzRc(i))
        Next
        ' Splits the joined string back one character at a time. This matches the slots only when
        ' every arrDzlb entry is a single character.
        For i = 0 To dzSl
            arrCmDz(i) = Mid(strList, i + 1, 1)
        Next
        Return True
    End Function
    '******************************************************************************
    '   名	称：DataJoin
    '   功	能：向指定的数据表添加一条记录
    '   参	数：strSql 'sql 语句
    '   返 回 值：成功返回 True ,否则返回 False  
    '******************************************************************************
    Public Function DataJoin(ByVal strSql As String, ByVal strSjkName As String, ByVal strTabName As String, ByVal strPass As String, ByVal intTableNo As Byte, ByVal strType As String) As Boolean
        Dim DirPathPic As String = DirPath & "music_dhx\sx\rw\"
        Dim ds As DataSet
        Dim myDataAdapter As OleDb.OleDbDataAdapter
        Dim connStr As String
        Dim myConnection As OleDb.OleDbConnection
        Try
            ds = New DataSet
            connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = " & strPass & ";Data Source = " & DirPathPic & strSjkName
            myConnection = New OleDb.OleDbConnection(connStr)
            myDataAdapter = New OleDb.OleDbDataAdapter(strSql, myConnection)
            ' Fill opens and closes the connection itself, so no explicit Open or Close is needed.
            myDataAdapter.Fill(ds, strTabName)
            DataJoin = True
        Catch ex As Exception
            DataJoin = False
        End Try
    End Function

    '******************************************************************************
    '   名	称：DataSeek
    '   功	能：搜寻指定的数据表
    '   参	数：  sql 'sql 语句
    '   返 回 值：成功返回 True ,否则返回 False  
    '******************************************************************************
    Public Function DataSeek(ByVal dataName As String, ByVal tabName As String, ByVal pass As String, ByVal tabNo As Byte, ByVal sql As String) As Boolean
        Try
            Dim ds As DataSet
            Dim myDataAdapter As OleDb.OleDbDataAdapter
            Dim connStr As String
            Dim myConnection As OleDb.OleDbConnection
            ds = New DataSet
            connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Jet OLEDB:Database Password = " & pass & ";Data Source = " & dataName
            myConnection = New OleDb.OleDbConnection(connStr)
            myDataAdapter = New OleDb.OleDbDataAdapter(sql, myConnection)
            myDataAdapter.Fill(ds, tabName)
            DataSeek = True
        Catch ex As Exception
            DataSeek = False
        End Try
    End Function

    '============================================================================================================

    Public Function GetSonString(ByVal strSource As String, ByVal strDivide As String, ByVal shrNo As Int16) As String
        ' 取一自字符串,   
        ' 参数:原表,分界符,索引号   
        ' 返回      自串
        Dim shr1, shr2, shrX As Int16
        ' Returns the shrNo-th field (1-based) of a delimited string, or Nothing when the source
        ' is empty or the index is out of range. An empty field between adjacent delimiters comes
        ' back as "".
        Dim strX As String = Nothing
        If strSource <> Nothing Then
            ' The source is wrapped so that every field sits between two delimiters: "a,b,c"
            ' becomes ",a,b,c,". The boundary checks and the shr1 + 1 offset suit a one-character
            ' delimiter.
            If Mid(strSource, 1, 1) <> strDivide Then strSource = strDivide & strSource
            If Right(strSource, 1) <> strDivide Then strSource = strSource & strDivide
            shrX = CountSonString(strSource, strDivide)
            ' With n delimiters after wrapping there are n-1 fields, so "a,b,c" has 4 delimiters
            ' and accepts shrNo 1 to 3.
            If shrNo <= shrX - 1 Then
                shr1 = SonIndexMonth(strSource, strDivide, shrNo)
                shr2 = SonIndexMonth(strSource, strDivide, (shrNo + 1))
                ' The product exceeds 1 only when both positions were found; a zero from
                ' SonIndexMonth, for example for shrNo = 0, yields Nothing. For ",a,b,c," and
                ' shrNo = 2, shr1 = 3 and shr2 = 5, so Mid gives "b".
                If (shr1 * shr2) > 1 Then
                    strX = Mid(strSource, shr1 + 1, (shr2 - shr1) - 1)
                End If
            End If
        End If
        Return strX
    End Function   '迄今测试无任何不足！

    ''' <summary>
    ''' Returns the 1-based position of the shrNo-th occurrence of strSon, or 0 when there are
    ''' fewer. The scan always runs to the last occurrence.
    ''' </summary>
    Public Function SonIndexMonth(ByVal strMonther As String, ByVal strSon As String, Optional ByVal shrNo As Int16 = 1) As Int16
        '返回在州字符串中,第shrNo个至笫位置
        Dim shrFirst As Int16 = 0
        Dim shrP As Int16
        Dim shrL As Int16
        Dim shrLen As Int16
        If InStr(strMonther, strSon) > 0 Then
            shrL = 1
            Do
                ' Restarting one character past each hit counts overlapping matches, so "aa" in
                ' "aaa" is found at 1 and at 2.
                shrP = InStr(shrL, strMonther, strSon)
                If shrP > 0 Then
                    shrLen = shrLen + 1
                    If shrLen = shrNo Then shrFirst = shrP
                    shrL = shrP + 1
                End If
            Loop Until shrP <= 0
        End If
        Return shrFirst
    End Function

    '********************************************************************
    Public Function CountSonString(ByVal strMonther As String, ByVal strSon As String) As Int16
        Dim shrP As Int16
        Dim shrL As Int16
        Dim shrLen As Int16 = 0

        If InStr(strMonther, strSon) > 0 Then
            shrL = 1
            Do
                shrP = InStr(shrL, strMonther, strSon)
                If shrP > 0 Then
                    shrLen = shrLen + 1
                End If
                ' When shrP is 0 the loop ends on this pass, so resetting shrL to 1 has no effect.
                shrL = shrP + 1
            Loop Until shrP <= 0
        End If
        Return shrLen
    End Function

    '************************************************************
    Public Function gfStrTextToLine(ByVal strSource As String, ByVal strFgf As String) As String
        '此函数取紧跟其后的分隔符。最后行也有用回车键隔开,   尤用于取自行字符串
        '或取其个子字符串
        'strFgf表示分隔符号
        Dim bytP As Byte
        Dim bytLen As Byte
        Dim strP As String = Nothing
        ' Puts every field on its own line, each ending in CRLF. "a|b" becomes "a" CRLF "b" CRLF.
        ' A source that already starts with the delimiter gains an empty first line, because this
        ' wrapping always adds one more.
        strSource = strFgf & strSource & strFgf
        bytP = CountSonString(strSource, strFgf)
        For bytLen = 1 To bytP - 1
            strP += GetSonString(strSource, strFgf, bytLen) & vbCrLf
        Next
        Return strP
    End Function

    '==================================================================================
    Public Function gfIntMaxMin(ByVal strWay As String, ByVal aNumber As Array) As Int16
        ' 取最大或最小数的索引态。
        Dim ary As Array
        Dim intX As Int16
        ' Sorts an ascending copy so the original order is kept for the final IndexOf. The largest
        ' value is the copy's last element and the smallest is its first.
        ary = aNumber.Clone
        Array.Sort(ary)   '从小到大排序   只能升序排列,不能降序列
        ' The value is taken into an Int16 and the index of its first occurrence in the original
        ' array is returned. If strWay is neither "max" nor "min", intX stays 0 and the search
        ' looks for 0.
        If strWay = "max" Then intX = ary(UBound(aNumber))
        If strWay = "min" Then intX = ary(0)
        gfIntMaxMin = Array.IndexOf(aNumber, intX)
    End Function   '返回在一个数组中,第一次出现最小值或最大值所在的素引值

    '********************************************************************
    '********************************************************************
    Public Function FontToString(ByVal fontName As Font) As String
        '作用:将  "Font" 型变量转化为字符串
        Return fontName.Name & "," & fontName.Size.ToString & "," & fontName.Bold.ToString & "," & fontName.Underline.ToString
    End Function

    ''' <summary>
    ''' Reads the "name,size,bold,underline" format written by FontToString, for example
    ''' "Arial,9,True,False". Italic and strikeout are not part of the format, so they never appear
    ''' in the result.
    ''' </summary>
    Public Function StringToFont(ByVal stringFont As String) As Font
        '作用:将字符串转化为对象
        Dim strName As String
        Dim sngSize As Single
        Dim blnBold, blnUnderline As Boolean
        strName = GetSonString(stringFont, ",", 1)
        sngSize = GetSonString(stringFont, ",", 2)
        blnBold = GetSonString(stringFont, ",", 3)
        blnUnderline = GetSonString(stringFont, ",", 4)
        If blnBold = True Then
            If blnUnderline = True Then
                StringToFont = New Font(strName, sngSize, FontStyle.Bold Or FontStyle.Underline)
            Else
                StringToFont = New Font(strName, sngSize, FontStyle.Bold)
            End If

        Else
            If blnUnderline = True Then
                StringToFont = New Font(strName, sngSize, FontStyle.Underline)
            Else
                StringToFont = New Font(strName, sngSize)
            End If
        End If
    End Function
    '从一个字符串中得到一个数组
    Public Function StrToArr(ByVal str As String, ByRef strArr() As Single) As Boolean
        Dim num As Byte = CountSonString(str, ",") '计算出字符串中共有多少个逗号
        Dim i As Byte
        ' One element more than there are commas, so "1,2,3" gives three Singles. An empty or
        ' non-numeric field makes the conversion throw, and the function returns False.
        ReDim strArr(num) '根据逗号的数量确定数组的范围
        Try
            For i = 0 To num
                strArr(i) = GetSonString(str, ",", i + 1) '给数组中的每一个元素赋值
            Next
            Return True
        Catch ex1 As Exception
            Return False
        End Try
    End Function
    '*******************************************************************************************************
    Public Function StringToPS(ByVal stringPS As String, ByVal pointType As Boolean) As Object
        '作用:将字符串转化为"Point"对象"Size"对象 ,ByVal pointType As Boolean 为点还是尺位图
        Dim intX As String
        Dim intY As String
        Dim pt As Drawing.PointF
        Dim sz As Drawing.SizeF
        intX = GetSonString(stringPS, ",", 1)
        intY = GetSonString(stringPS, ",", 2)
        ' x and y are converted implicitly from text to Single. The result is returned as Object,
        ' so the caller must cast it to PointF or SizeF.
        If pointType = True Then
            pt = New Drawing.PointF(intX, intY)
            Return pt
        Else
            sz = New Drawing.SizeF(intX, intY)
            Return sz
        End If
    End Function

    ''' <summary>
    ''' Writes the "A,R,G,B" text, for example "255,10,20,30", which ColorStringToColor reads back.
    ''' </summary>
    Public Function ColorToString(ByVal inColor As Color) As String
        '作用:将颜色转化成字符串(不透明度,A,R,G,B)
        ColorToString = inColor.A & "," & inColor.R & "," & inColor.G & "," & inColor.B
    End Function

    ''' <summary>
    ''' Parses colours separated by ";", each wrapped in one extra character at both ends, for
    ''' example "(255,1,2,3);(255,4,5,6)". A parse failure returns False.
    ''' </summary>
    Public Function StrClrArrToClrArr(ByVal colorList As String, ByRef colorArr() As Drawing.Color) As Boolean
        Dim i As Byte
        Dim cNum As Byte = CountSonString(colorList, ";")
        Dim strA, strR, strG, strB, strX As String
        Dim a, r, g, b As Integer
        ReDim colorArr(cNum)
        Try
            For i = 0 To cNum
                strX = GetSonString(colorList, ";", i + 1)
                ' Strips the first and last character of each item before splitting it on commas.
                ' A trailing ";" makes the last item Nothing, Mid then throws, and the function
                ' returns False.
                strX = Mid(strX, 2, Len(strX) - 2)
                strA = GetSonString(strX, ",", 1)
                strR = GetSonString(strX, ",", 2)
                strG = GetSonString(strX, ",", 3)
                strB = GetSonString(strX, ",", 4)
                a = strA
                r = strR
                g = strG
                b = strB
                colorArr(i) = Drawing.Color.FromArgb(a, r, g, b)
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns text into a colour: a "KnownColor.Name" form, a plain colour name, "R,G,B" or
    ''' "A,R,G,B". When btm is True, the alpha of a numeric colour is forced to 50.
    ''' </summary>
    Public Function ColorStringToColor(ByVal strColor As String, ByVal btm As Boolean) As Drawing.Color
        'btm 是文本模式下的颜色
        Dim intNum As Byte = CountSonString(strColor, ",")
        Dim intB, intG, intR, intA, X As Byte
        Dim colorKey As String
        Dim KnownC As Drawing.Color
        ' Comparing with Nothing in VB also matches "", so empty text gives Gray as well.
        If strColor = Nothing Then Return Color.Gray
        If intNum = 0 Then
            colorKey = Mid(strColor, 1, 10)
            If colorKey = "KnownColor" Then
                ' Finds the name after the dot among the KnownColor enum values. It relies on
                ' GetValues listing them in value order starting at 1, which is why X + 1 is the
                ' enum value.
                Dim kc As Array = [Enum].GetValues(GetType(KnownColor))
                X = InStr(strColor, ".")
                Dim zh As String = Mid(strColor, X + 1)
                For X = 0 To UBound(kc)
                    If kc(X).ToString = zh Then
                        Exit For
                    End If
                Next
                KnownC = Drawing.Color.FromKnownColor(X + 1)
            Else
                KnownC = Drawing.Color.FromName(strColor)
            End If
            Return KnownC
        End If
        ' Three components get an opaque alpha, so "10,20,30" becomes "255,10,20,30". One
        ' component, or five or more, becomes opaque white, and four are used as given. Each
        ' component must fit in a Byte, or the conversion throws.
        If intNum = 2 Then
            strColor = "255," & strColor
        ElseIf intNum = 1 Or intNum >= 4 Then
            strColor = "255,255,255,255"
        End If
        intA = GetSonString(strColor, ",", 1)
        intR = GetSonString(strColor, ",", 2)
        intG = GetSonString(strColor, ",", 3)
        intB = GetSonString(strColor, ",", 4)
        If btm = True Then
            Return Color.FromArgb(50, intR, intG, intB)
        Else
            Return Color.FromArgb(intA, intR, intG, intB)
        End If
    End Function


    '*****************************一维数据查找法*********************************
    Friend Function gfShrArraySeek(ByVal arySource As Array, ByVal intNumber As Integer) As Int16
        ' Binary search for intNumber in an ascending array. It returns the index, or -1 when the
        ' value is absent. For {1,3,5,7} and 5, the midpoints visited are 1 and then 2, where the
        ' value is found.
        Dim shrA, shrB, shrC As Int16
        Dim shrX As Int16
        shrA = 0
        shrX = UBound(arySource)
        Do
            shrB = (shrA + shrX) \ 2
            If arySource(shrB) = intNumber Then Exit Do    '若相等,说明已找到，跳出循环输出变量J的值
            If arySource(shrB) > intNumber Then
                shrX = shrB - 1
            Else
                shrA = shrB + 1
            End If
        Loop Until shrA > shrX

        If arySource(shrB) = intNumber Then
            shrC = shrB
        Else
            shrC = -1
        End If
        Return shrC
    End Function  '使用多年的二分法数组查找
    '****************************************************************************
    '**************************************************************************************
    '第一行为分钟
    '第二行为秒钟,两个数均为两位数字
    Public Function StrToTime(ByVal strTime As String) As Int32
        Dim shrM As Int32
        Dim shrS As Int32
        ' Expects "mm:ss": the first two characters are minutes and everything from the fourth
        ' character on is seconds. "02:30" gives 150. The third character is never checked.
        shrM = CInt(Mid(strTime, 1, 2)) * 60
        shrS = CInt(Mid(strTime, 4))
        Return shrM + shrS
    End Function

    '=============================================================================================================
    Public Function gfStrNumberType(ByVal strNumber As String) As String
        ' Returns a Chinese label. Digits only gives the first label, so "12" matches. A leading
        ' minus gives the integer label, so "-5" matches. Anything else, such as "3.5", keeps the
        ' default.
        Dim strX As String = "其它数"
        Dim Reg As Regex = Nothing
        Dim strReg As String = "^\d+$"
        If Regex.IsMatch(strNumber, strReg) Then
            strX = "非负正整数"
        Else
            strReg = "^-?\d+$"
            If Regex.IsMatch(strNumber, strReg) Then
                strX = ("整数")
            End If
        End If
        Return strX
    End Function

    '=============================================================================================================

    '***********************************************************************************
    Public Function GetWordType(ByVal strText As String) As String
        Dim strWord As String
        Dim strReg As String
        Dim Reg As Regex = Nothing
        ' The first code is "Hz" if any character falls in the CJK range U+4E00 to U+9FA5, and
        ' "Zm" otherwise. The second code is "-Qj" if any character is outside ASCII, and "-Bj"
        ' otherwise. So "abc" gives "Zm-Bj" and "é" gives "Zm-Qj".
        strReg = "[\u4e00-\u9fa5]"
        If Regex.IsMatch(strText, strReg) Then
            strWord = "Hz"
        Else
            strWord = "Zm"
        End If
        strReg = "[^\x00-\x7F]"
        If Regex.IsMatch(strText, strReg) Then
            strWord &= "-Qj"
        Else
            strWord &= "-Bj"
        End If
        Return strWord
    End Function
    ''' <summary>
    ''' Sums the digit values of a string and reduces them to a shift between 1 and 99 for DcJmJmZf.
    ''' Val of a non-digit character adds 0.
    ''' </summary>
    Public Function NumLongToShort(ByVal MyString As String) As Int32
        Dim i, length, zm As Int32
        For i = 1 To Len(MyString)
            zm += Val(Mid(MyString, i, 1))
        Next
        ' The sum is reduced mod 100, and 0 becomes 10. "1234" sums to 10 and gives 10, and twenty
        ' 5s sum to 100, which becomes 0 and then 10.
        zm = zm Mod 100
        If zm = 0 Then zm = 10
        Return zm
    End Function
    '=========================================================================================================
    Public Function ArrSaveFile(ByVal fileName As String) As String
        '对数组文件路径名称进行处理。
        Dim shrLen, shrStart As Byte
        Dim strTranPath As String
        ' Cuts an absolute path down to the part starting at its last "image_dhx" or "music_dhx".
        ' "D:\app\image_dhx\a\b.png" becomes "image_dhx\a\b.png". Only the folder part is tested
        ' for the marker, and other paths are returned unchanged.
        shrLen = InStrRev(fileName, "\")
        strTranPath = fileName
        If shrLen > 0 Then
            Dim strCharacter As String = Mid(fileName, 1, shrLen - 1)
            If InStr(strCharacter, "image_dhx") > 0 Then
                shrStart = InStrRev(fileName, "image_dhx")
                strTranPath = Mid(fileName, shrStart)
            ElseIf InStr(strCharacter, "music_dhx") > 0 Then
                shrStart = InStrRev(fileName, "music_dhx")
                strTranPath = Mid(fileName, shrStart)
            Else
                strTranPath = fileName
            End If
        End If
        Return strTranPath
    End Function
    '==============================================================================================================
    Public Function YesNoSysPatt(ByVal fileName As String, ByRef mainFile As String) As Boolean
        '是否使用文件名称规定的图案。文件名定为“Color.png” 或“Color.jpg”
        Dim sysPatt As String = "分层砖块，纺织图案，跳棋盘，小球"
        Dim shrLen1, shrLen2 As Int16
        ' "Color" returns early and leaves mainFile unset. Other names must contain a dot after
        ' the last backslash, or the Mid length turns negative and an exception is raised.
        If fileName = "Color" Then Return False
        shrLen1 = InStrRev(fileName, "\")
        shrLen2 = InStrRev(fileName, ".")
        mainFile = Mid(fileName, shrLen1 + 1, shrLen2 - shrLen1 - 1)
        ' This is a substring test against the list text, so a part of a pattern name also returns
        ' True.
        If InStr(sysPatt, mainFile) > 0 Then
            Return True
        Else
            Return False
        End If
    End Function
    '=============================================================================================================
    Public Function ReadTextToCollection(ByVal strFile As String, ByRef collectionText As Collection) As Boolean
        ' 读取文本文件至集合变量中.
        Dim strText As String
        Try
            Dim strmReader As System.IO.StreamReader
            ' Lines are appended to the caller's collection without clearing it first. The
            ' collection must already exist, or the Add fails and False is returned.
            strmReader = New System.IO.StreamReader(strFile)                ' 读文本文件
            Do
                strText = strmReader.ReadLine
                If strText Is Nothing Then Exit Do
                collectionText.Add(strText) '全部文件
            Loop
            strmReader.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '============================================================================================================
    ' 汉字转换拼音(首字母)
    Public Function Hz2Py(ByVal strHz As String) As String  '用途,转换成拼音
        Dim intHz As Short
        Dim Arr(2) As Byte

        ' Encoding.Default is the system ANSI code page, and the ranges below assume it is GB2312.
        ' With other code pages the byte pairs differ.
        Arr = System.Text.Encoding.Default.GetBytes(strHz)
        ' 因为 "啊"   是 GB2312 内码的第一个汉字
        If Arr.Length() > 1 Then
            'System.Text.Encoding     The Encoding class is the starting point for all of the Encoding tasks.  It can provide instances
            ' of many common pre-defined encodings and can dynamically load other encodings from code pages and other external
            ' sources. Once an instance is obtained an instance can give you a way to convert Strings to Byte Arrays and back
            ' again, or convert to or from .Net strings.
            ' 作用:将字符串转化为 "Byte" 或者 将 "Byte" 转换为字符串
            Dim Temp() As Byte = New Byte(2) {}
            Temp = System.Text.Encoding.Default.GetBytes(strHz)
            Dim i As Integer = Temp(0) '取第一个字节
            Dim j As Integer = Temp(1) '取第二个字符节
            ' The first byte is the high part. Bytes &HB0 and &HA1 give 176 * 256 + 161 = 45217,
            ' the low end of the A range. Only the first two bytes are used, so only the first
            ' character of longer input counts.
            Dim k As Integer = i * 256 + j '由前面的分析所知，汉字的
            '内码是前面为正,后面为负的,这里将它变为正的内码形式。

            ' 根据我们得到的正的内码,只要判断它是第几区间的,就可以返回该汉字首字母所在的索引了
            word.py = "*"
            If k >= 45217 And k <= 45252 Then word.py = "A" '啊  ""

            If k >= 45253 And k <= 45760 Then word.py = "B" '芭  ""

            If k >= 45764 And k <= 46294 Then word.py = "C" '擦  ""

            If k >= 46318 And k <= 46825 Then word.py = "D" '搭  ""

            If k >= 46826 And k <= 47009 Then word.py = "E" '蛾  ""

            If k >= 47010 And k <= 47296 Then word.py = "F" '发  ""

            If k >= 47297 And k <= 47613 Then word.py = "G" '该  ""

            If k >= 47614 And k <= 48118 Then word.py = "H" '哈  ""

            If k >= 48119 And k <= 49061 Then word.py = "J" '击  ""

            If k >= 49062 And k <= 49323 Then word.py = "K" '喀  ""

            If k >= 49324 And k <= 49895 Then word.py = "L" '垃  ""

            If k >= 49896 And k <= 50370 Then word.py = "M" '妈  ""

            If k >= 50371 And k <= 50613 Then word.py = "N" '拿  ""

            If k >= 50614 And k <= 50621 Then word.py = "O" '噢  ""

            If k >= 50622 And k <= 50905 Then word.py = "P" '啪  ""

            If k >= 50906 And k <= 51386 Then word.py = "Q" '欺  ""

            If k >= 51387 And k <= 51445 Then word.py = "R" '然  ""

            If k >= 51446 And k <= 52217 Then word.py = "S" '撒  ""

            If k >= 52218 And k <= 52697 Then word.py = "T" '塌  ""

            '请注意，已经没有固有U、V了
            If k >= 52698 And k <= 52979 Then word.py = "W" '挖  ""

            If k >= 52980 And k <= 53688 Then word.py = "X" '昔  ""

            If k >= 53689 And k <= 54480 Then word.py = "Y" '压  ""

            If k >= 54481 And k <= 55289 Then word.py = "Z" '匝  ""

            ' For characters outside every range, the character's position in hzRm selects the
            ' letter at the same position in cmMerc. The two strings must therefore stay equal in
            ' length and aligned.
            If word.py = "*" Then
                Dim j2 As Int16
                Dim hzRm As String = "萃邂存儋溆兖郯黟盱蘅讷沭浏沅汨澧滕鄄莘醴耒岑怡莞榄旌莒溱泗溧珲蛟桦涿蠡嵊衢雜崔骊嬉睿靓榛缤琨湄衢亳闵沱榕梓啫庾瑜鱿柚邕瘾薏薏弈肴芫腌燻薰炫鑫薤潇逍呷莴炆鲔薇煨氽菟潼荪佘苕艄鳝鲨臊飒祛糗謦炝倩芡荠杞麒芪濮枇昵茉玟焖魅漯滷泸熘鲮聆蛎苣橘茭豇鲫暨藿馄茴蚝蒿鲑枸橄茯芙翡炖咚翠脆醋苁莼豉焯蟾蝙煸荸煲孢鹌" '此字需要写入词库数据库
                Dim cmMerc As String = "CXCDXYTYXHNSLYMLTJSLLCYGLJJZSLHJHZLSQZCLXRLZBKMQBMTRZZYYYYYYYYYYYYXXXXXXXXWWWWWTTTSSTSSSSSQQQQQQQQQQPPNMMMMLLLLLLLJJJJJJHHHHHGGGFFFDDCCCCCCCCBBBBBA"
                j2 = InStr(hzRm, strHz)
                If j2 > 0 Then
                    word.py = cmMerc(j2 - 1)
                End If
            End If
            Return word.py
            '-------------------------------------------------------------------------
        End If
        Return strHz  '英文或其它符号时!
    End Function

    '*************将汉字字符串转化为拼音***********************************
    Public Function TransPy(ByVal strHz As String) As String
        Dim strReturn As String = ""
        Dim i As Int16
        Dim hzLen As Int16
        hzLen = strHz.Length
        ' Each character goes through Hz2Py separately, so ASCII characters pass through: "a1"
        ' stays "a1".
        For i = 0 To hzLen - 1
            strReturn += Hz2Py(strHz.Substring(i, 1))
        Next
        Return strReturn
    End Function
    '****************************************************************************************************
    Public Function CmFh(ByVal strWord As String) As ArrayList
        Dim aryList As New ArrayList
        Dim bytxF, byteF, byteF2 As Byte
        bytxF = InStr(strWord, "；") '第一分号。
        byteF = InStr(strWord, "，") '第一逗号，
        byteF2 = SonIndexMonth(strWord, "，", 2)
        ' Splits text on full-width punctuation into a list. With a semicolon it expects the order
        ' comma, semicolon, second comma: "a，b；c，d" gives a, b, c, d. Without a semicolon, two
        ' commas give three parts, one comma gives two, and none gives the whole text.
        If bytxF > 0 Then  'strWord的第一个词是主控制，第二个词是主控制解释。
            aryList.Add(Mid(strWord, 1, byteF - 1))
            aryList.Add(Mid(strWord, byteF + 1, bytxF - byteF - 1))
            aryList.Add(Mid(strWord, bytxF + 1, byteF2 - bytxF - 1))
            aryList.Add(Mid(strWord, byteF2 + 1))
        ElseIf byteF2 > 0 Then  'strWord的第一个词是主控制，第二个词是前续解释，第三个词是后续解释。
            aryList.Add(Mid(strWord, 1, byteF - 1))
            aryList.Add(Mid(strWord, byteF + 1, byteF2 - byteF - 1))
            aryList.Add(Mid(strWord, byteF2 + 1))
        ElseIf byteF > 0 Then  'strWord的第一个词是主控制，第二个词是前续解释
            aryList.Add(Mid(strWord, 1, byteF - 1))
            aryList.Add(Mid(strWord, byteF + 1))
        Else
            aryList.Add("" & strWord & "")
        End If
        Return aryList
    End Function
    '******************************************************************************
    '分行写文本
    '******************************************************************************
    Public Function ZjFh(ByVal strZj As String) As Array
        Dim myStr(2) As String
        Dim shr1, intN As Int16 'shr1为行数，intN为行字符数。
        Dim shrMax As Int16
        Dim strLong, strZjLong As String
        Dim sZdiu As Byte
        ' Returns three strings: the line count, the longest line's length, and the text with each
        ' "；"-separated part on its own line. "ab；cde" gives "2", "3" and "ab；" CRLF "cde" CRLF.
        sZdiu = CountSonString(strZj, "；")
        myStr(0) = 1 + sZdiu
        If sZdiu = 0 Then
            strZjLong = strZj
            myStr(1) = Len(strZj).ToString : myStr(2) = strZjLong
        Else
            strZjLong = Nothing
            For shr1 = 1 To sZdiu + 1
                ' The semicolon is kept at the end of every line except the last. Each line, the
                ' last included, gets a CRLF, while the single-line case returns the text with no
                ' CRLF.
                If shr1 < sZdiu + 1 Then
                    strLong = GetSonString(strZj, "；", shr1) & "；"
                Else
                    strLong = GetSonString(strZj, "；", shr1)
                End If
                intN = Len(strLong)
                If intN > shrMax Then shrMax = intN
                strZjLong = strZjLong & strLong & vbCrLf
            Next
            myStr(1) = shrMax.ToString
            myStr(2) = strZjLong
        End If
        Return myStr
    End Function
    '****************************************************************
    Public Function FileReName(ByVal directName As String) As Boolean
        Dim directInfo As New DirectoryInfo(directName)
        Dim fileInfo As FileInfo
        Dim fileAllName, fileName, sName As String
        Dim byteID As Byte
        Dim fs As System.IO.FileStream
        Dim Files() As FileInfo

        '**********************************************************************
        Files = directInfo.GetFiles           '在指定目录中查找文件。
        Try
            ' Renames every file in the folder, not in subfolders, by dropping the first two
            ' characters of its name, so "01song.mp3" becomes "song.mp3". It copies with overwrite
            ' and then deletes the original. The first failure stops the loop with False, and
            ' files already renamed stay renamed.
            For Each fileInfo In Files
                fileAllName = fileInfo.FullName
                byteID = InStrRev(fileInfo.FullName, "\")
                sName = Mid(fileAllName, byteID + 1)
                fileName = Mid(sName, 3)
                fileName = Mid(fileAllName, 1, byteID) & fileName
                File.Copy(fileAllName, fileName, True)
                File.Delete(fileAllName)
            Next
        Catch e As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Reads a GB2312 text file into an array without its empty lines. It returns False only when
    ''' the file is missing, and an empty file gives an empty array.
    ''' </summary>
    Public Function ReadFileToArray(ByVal strFile As String, ByRef arrTextLine() As String) As Boolean
        ' 读文件到文本数组中,每项排除 空行。
        Dim mcol As New Collection
        Dim strText As String
        Dim shrText As Int32
        Dim shrNo As Int16
        If IO.File.Exists(strFile) Then
            Dim strmReader As New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("gb2312"))
            Do
                strText = strmReader.ReadLine
                ' At end of file strText is Nothing, and Nothing <> "" is False in VB, so the end
                ' marker is not added before the Exit Do.
                If strText <> "" Then mcol.Add(strText)
                If strText Is Nothing Then Exit Do
            Loop
            strmReader.Close()
            shrText = mcol.Count
            ReDim arrTextLine(shrText - 1)
            For shrNo = 0 To shrText - 1
                arrTextLine(shrNo) = mcol.Item(shrNo + 1)
            Next
            Return True
        Else
            Return False
        End If
    End Function
    '*******************************************************************************************************************************
    Public Function ReadFileToArray2(ByVal strFile As String, ByRef arrTextLine() As String) As Boolean
        ' 读文件到文本数组中
        Dim mcol As New Collection
        Dim strText As String
        Dim shrText As Int32
        If IO.File.Exists(strFile) Then
            Dim strmReader As New System.IO.StreamReader(strFile, System.Text.Encoding.GetEncoding("gb2312"))
            Do
                strText = strmReader.ReadLine
                ' Unlike ReadFileToArray, empty lines are kept, and the final Nothing from
                ' ReadLine is stored too. A three-line file gives four elements, the last one
                ' Nothing.
                mcol.Add(strText)
            Loop Until strText Is Nothing
            strmReader.Close()
            shrText = mcol.Count
            ReDim arrTextLine(shrText - 1)
            For shrNo As Int32 = 0 To shrText - 1
                arrTextLine(shrNo) = mcol.Item(shrNo + 1)
            Next
            Return True
        Else
            Return False
        End If
    End Function
    '****************************************************************
    Public Function ModifyXml(ByVal XmlFile As String, ByVal StrGenre As String, ByVal StrTitle As String, ByVal StrValue As String) As Boolean
        '修改制定XMI的中的某个字节点的值
        If Not IO.File.Exists(XmlFile) Then Return False
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xn As XmlNode = Nothing
        Dim EmployeeNodes As XmlNodeList
        Dim xe As XmlElement
        Dim x1, x2 As XmlNode
        Dim xm, x As XmlElement
        Dim ok As Boolean = False
        ' Clearing the resolver stops external DTDs and entities from being fetched while loading.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(XmlFile)
        EmployeeNodes = xmlDoc.SelectSingleNode("root").ChildNodes
        For Each x1 In EmployeeNodes
            xe = CType(x1, XmlElement)
            ' Only the first child of root with a matching genre is examined. If that child has no
            ' element named StrTitle, False is returned without looking further. Every child must
            ' be an element, or the CType cast throws.
            If xe.GetAttribute("genre") = StrGenre Then
                Dim xmlNodes As XmlNodeList = xe.ChildNodes
                For Each x2 In xmlNodes
                    x = CType(x2, XmlElement)
                    ' The whole file is saved as soon as the value changes, and only the first
                    ' matching child element is updated.
                    If x.Name = StrTitle Then
                        x.InnerText = StrValue
                        xmlDoc.Save(XmlFile)
                        ok = True
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next
        Return ok
    End Function

    '***************************************************************
    Public Function AddNodeXml(ByVal XmlFile As String, ByVal StrGenre As String, ByVal StrUrl As String, ByVal StrUser As String) As Boolean
        If Not IO.File.Exists(XmlFile) Then Return False
        Try
            Dim xmlDoc As XmlDocument = New XmlDocument
            Dim xn As XmlNode = Nothing
            Dim xl As XmlNode = Nothing
            Dim xe, xe2, xe3 As XmlElement
            Dim xw As XmlTextWriter
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(XmlFile)
            xe = xmlDoc.CreateElement("node1")
            ' The new node's genre attribute comes from the shared word.ID.
            xe.SetAttribute("genre", word.ID)
            xe2 = xmlDoc.CreateElement("title")
            xe2.InnerText = StrUrl
            xe.AppendChild(xe2)
            xe3 = xmlDoc.CreateElement("user")
            xe3.InnerText = StrUser
            xe.AppendChild(xe3)
            xmlDoc.DocumentElement.AppendChild(xe)
            ' A Nothing encoding makes XmlTextWriter write UTF-8. The file is rewritten with
            ' indentation.
            xw = New XmlTextWriter(XmlFile, Nothing)
            xw.Formatting = Formatting.Indented
            xmlDoc.WriteContentTo(xw)
            xw.Close()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '***************************************************************
    Public Function NodeHaveXml(ByVal XmlFile As String, ByVal StrGenre As String) As Boolean
        '检查XML中是否存在指定genre的节点
        If Not IO.File.Exists(XmlFile) Then Return False
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xn As XmlNode = Nothing
        Dim xl As XmlNodeList
        Dim xe As XmlElement
        Dim x1 As XmlNode
        Dim DelName As String = Nothing
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(XmlFile)
        xl = xmlDoc.SelectSingleNode("root").ChildNodes
        ' Only direct children of root are checked, and the first match returns True.
        For Each x1 In xl
            xe = CType(x1, XmlElement)
            If xe.GetAttribute("genre") = StrGenre Then
                Return True
            End If
        Next
        Return False
    End Function
    '***************************************************************
    '**************************************************************
    Public Function ReadXml(ByVal XmlFile As String, ByVal StrGenre As String, ByVal StrTitle As String) As String
        If Not IO.File.Exists(XmlFile) Then Return Nothing
        Dim xmlDoc As XmlDocument = New XmlDocument
        Dim xl As XmlNodeList
        Dim xn As XmlNode = Nothing
        Dim xe As XmlElement
        Dim x1, x2 As XmlNode
        Dim xm As XmlElement
        Dim DelValue As String = Nothing
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(XmlFile)
        xl = xmlDoc.SelectSingleNode("root").ChildNodes
        ' Returns the text of the first child named StrTitle under the first child with the given
        ' genre. It returns Nothing if the file, the genre or the title is missing.
        For Each x1 In xl
            xe = CType(x1, XmlElement)
            If xe.GetAttribute("genre") = StrGenre Then
                Dim xmlNodes As XmlNodeList = x1.ChildNodes
                For Each x2 In xmlNodes
                    xm = CType(x2, XmlElement)
                    If xm.Name = StrTitle Then
                        DelValue = xm.InnerText
                        Exit For
                    End If
                Next
                Exit For
            End If
        Next
        Return DelValue
    End Function
    '************************************************************
    Public Sub Xml2Tree(ByVal strXmlFilePath As String, ByVal trvTarget As TreeView)
        Dim newNode As TreeNode
        Dim myXmlDoc As New XmlDocument
        Dim myNode As XmlNode
        ' 假设strXmlFilePath为无效路径或文件不存在，调试时将抛出异常，但客户程序则为正常！
        ' 假设trvTarget为Nothing（一般为赋值为除TreeView之外的其他类型或实例变量为NULL(not implemented)），
        ' 使后面的AddChildNodes语句抛出异常！
        If trvTarget Is Nothing Then
            Throw New ArgumentNullException("TreeView")
        End If
        myXmlDoc.XmlResolver = Nothing
        ' The document is loaded before the tree is cleared, so a load failure shows a message and
        ' leaves the tree as it was.
        Try
            myXmlDoc.Load(strXmlFilePath)
        Catch ex1 As Exception
            Dim strError As String = vbCrLf & "错误位置：ClsXml-389"
            MessageBox.Show(ex1.Message & strError, "友情提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try
        trvTarget.Nodes.Clear()
        For Each myNode In myXmlDoc.DocumentElement.ChildNodes
            ' Each top-level child is labelled with the value of its first attribute, so every
            ' such child needs at least one attribute.
            newNode = trvTarget.Nodes.Add(myNode.Attributes.Item(0).Value)
            newNode.ImageIndex = 0
            '如果子节点多于0个，加在根节点之下
            If myNode.ChildNodes.Count > 0 Then AddChildNodes(myNode, newNode)
        Next
    End Sub

    ''' <summary>
    ''' An element without a genre attribute becomes a leaf showing its text with image 1. One with
    ''' a genre becomes a node labelled with it, with image 0.
    ''' </summary>
    Public Sub AddChildNodes(ByVal XMLNode As XmlNode, ByVal ParentNode As TreeNode)
        Dim myNode As XmlNode
        Dim mxl As XmlElement
        Dim trvSubNode As TreeNode
        Dim strNo As String
        For Each myNode In XMLNode.ChildNodes
            mxl = CType(myNode, XmlElement)
            strNo = mxl.GetAttribute("genre")
            If strNo = "" Then
                trvSubNode = ParentNode.Nodes.Add(myNode.InnerText)
                trvSubNode.ImageIndex = 1
            Else
                trvSubNode = ParentNode.Nodes.Add(strNo)
                trvSubNode.ImageIndex = 0
            End If
            ' An element holding only text has a single child node, the text itself, so it is not
            ' descended into. Its text already serves as the label.
            If myNode.ChildNodes.Count > 1 Then
                AddChildNodes(myNode, trvSubNode)
            End If
        Next
    End Sub  '作用:从节点的 XMI 中加入子节点值.
    '******************************************************************************            
    Public Function WordToLine(ByVal strSource As String, ByRef shrMaxLine As Int16, ByRef lineNum As Int16) As String
        '//分解一个字符串
        '//strSource 表示源字符串；LineNum 表示行数但，当所有字符分割小于三个时才起作用；
        '//shrMaxLine 为返回字符串最大长度；
        Dim shrx As Int16 = 0, shr1 As Int16, shr2 As Int16, shrNumber As Int16
        Dim shrL1, shrL2, shrL3, shrM As Int16
        Dim strX As String = Nothing
        Dim strL1, strL2, strL3 As String
        shrMaxLine = 0
        lineNum = 0
        shrx = CountSonString(strSource, "，")
        shrNumber = CountSonString(strSource, "；") '算出主控制词。
        ' Splits a phrase into display lines at full-width punctuation and returns the line count
        ' and longest line through the ByRef parameters. Exactly one "；" takes precedence and
        ' splits after it, keeping the semicolon on the first line.
        If shrNumber = 1 Then   '只有主控制符时，且不再分行
            shr1 = InStr(strSource, "；")
            strL1 = Mid(strSource, 1, shr1)
            strL2 = Mid(strSource, shr1 + 1)
            strX = strL1 & vbCrLf & strL2
            lineNum = 2
            shrL1 = strL1.Length
            shrL2 = strL2.Length

            shrMaxLine = IIf(shrL1 > shrL2, shrL1, shrL2)
        ElseIf shrx = 0 Then
            strX = strSource
            shrMaxLine = CType(strSource.Length, Int16)
            lineNum = 1
        ElseIf shrx = 1 Then
            lineNum = 2
            shr1 = InStr(strSource, "，")
            strL1 = Mid(strSource, 1, shr1)
            strL2 = Mid(strSource, shr1 + 1)
            strX = strL1 & vbCrLf & strL2
            shrL1 = strL1.Length
            shrL2 = strL2.Length
            shrMaxLine = IIf(shrL1 > shrL2, shrL1, shrL2)
        ElseIf shrx = 2 Then
            lineNum = 3
            shr1 = InStr(strSource, "，")
            strL1 = Mid(strSource, 1, shr1)
            shr2 = SonIndexMonth(strSource, "，", 2)
            strL2 = Mid(strSource, (shr1 + 1), (shr2 - shr1))
            strL3 = Mid(strSource, shr2 + 1)
            strX = strL1 & vbCrLf & strL2 & vbCrLf & strL3
            shrL1 = strL1.Length
            shrL2 = strL2.Length
            shrL3 = strL3.Length
            Dim arysX(2) As Int16
            arysX(0) = shrL1
            arysX(1) = shrL2
            arysX(2) = shrL3
            Array.Sort(arysX)    '从小到大排序
            shrMaxLine = arysX(2)
        ElseIf shrx = 3 Then
            lineNum = 2
            shr2 = SonIndexMonth(strSource, "，", 2)
            strL1 = Mid(strSource, 1, shr2)
            strL2 = Mid(strSource, shr2 + 1)
            strX = strL1 & vbCrLf & strL2
            shrL1 = strL1.Length
            shrL2 = strL2.Length
            shrMaxLine = IIf(shrL1 > shrL2, shrL1, shrL2)
        End If
        Return strX
    End Function   ' Mid("1234", 1, 1)取出第一个字符
    '******************************************************************************   
    Public Function GetWordSize(ByVal strText As String, ByVal fntWord As Font) As Size
        Dim grpPicFpl As System.Drawing.Graphics
        Dim sngXyl As System.Drawing.SizeF
        Dim sizeXyl As Size
        Dim num As Int32
        ' Empty or Nothing text returns 1x1 instead of being measured.
        If strText = Nothing OrElse strText = "" Then Return New Size(1, 1)
        grpPicFpl = FormMain.CreateGraphics
        ' The width is capped at 1000 pixels, so longer text wraps and the height grows.
        ' Converting the SizeF to Size rounds each side.
        sngXyl = grpPicFpl.MeasureString(strText, fntWord, 1000)  '测量之后图形宽多少，高多少
        '当序列全为半角符时，其宽度的 Pix值会偏小。
        sizeXyl = New Size(sngXyl.Width, sngXyl.Height)
        Return sizeXyl
    End Function
    ''' <summary>
    ''' Draws an ellipse filling the whole bitmap in myColor at alpha myAlp. It returns a clone, so
    ''' the working bitmap and its Graphics can be disposed here.
    ''' </summary>
    Public Function DrawFillImage(ByVal myColor As Color, ByVal mySize As Size, ByVal myAlp As Byte) As Image
        Dim myScrBuffer As DrawBuffer
        myScrBuffer.bitSave = New Bitmap(mySize.Width, mySize.Height)
        myScrBuffer.grpDraw = Graphics.FromImage(myScrBuffer.bitSave)
        Dim mySBrush As New SolidBrush(Color.FromArgb(myAlp, myColor))
        myScrBuffer.grpDraw.FillEllipse(mySBrush, 0, 0, mySize.Width, mySize.Height)
        DrawFillImage = myScrBuffer.bitSave.Clone
        myScrBuffer.bitSave.Dispose()
        myScrBuffer.grpDraw.Dispose()
    End Function
    '*****************************************************************************
    Public Function JmjmFile(ByVal MyFile As String, ByVal MyPassword As String, ByVal MyWay As String) As Boolean
        Dim shrA, shrB As Int16
        'Way指定加密或解密的方式
        Dim bytBuff(100) As Byte
        Dim FileLen As Long
        Dim Fstm As FileStream
        Dim Fstm2 As FileStream
        Dim IV_64 As Byte() = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim bytKey As Byte()
        Dim aa As New DESCryptoServiceProvider  '通过这个对象进行加密。
        Dim strFileName, MyOutFile As String
        Dim destream As CryptoStream
        Dim destream2 As CryptoStream
        Dim length As Long
        Dim i As Integer
        ' The DES key is the UTF-8 bytes of the password, and DES accepts only an 8-byte key. Any
        ' other length makes CreateEncryptor or CreateDecryptor throw, and the function returns
        ' False.
        bytKey = System.Text.Encoding.UTF8.GetBytes(MyPassword)
        shrB = InStrRev(MyFile, "\")
        strFileName = Mid(MyFile, shrB + 1)
        shrA = InStrRev(strFileName, ".")
        Try
            Select Case MyWay
                Case "in"
                    Fstm = New FileStream(MyFile, FileMode.Open, FileAccess.Read)
                    ' The output name puts "mi" before the extension, so "a.txt" becomes
                    ' "ami.txt". The decrypt branch uses "me" instead. A name without a dot gives
                    ' a negative Mid length, which throws and returns False.
                    MyOutFile = Mid(MyFile, 1, shrB) & Mid(strFileName, 1, shrA - 1) & "mi" & Mid(strFileName, shrA)
                    Fstm2 = New FileStream(MyOutFile, FileMode.OpenOrCreate, FileAccess.Write)
                    Fstm2.SetLength(0) '加密文件
                    FileLen = 0
                    length = Fstm.Length
                    destream = New CryptoStream(Fstm2, aa.CreateEncryptor(bytKey, IV_64), CryptoStreamMode.Write)
                    While FileLen < length
                        i = Fstm.Read(bytBuff, 0, 100)
                        destream.Write(bytBuff, 0, i)
                        FileLen += i
                    End While
                    ' Closing the CryptoStream first writes the final padded block into Fstm2, so
                    ' it must happen before Fstm2 is closed.
                    destream.Close()
                    Fstm.Close()
                    Fstm2.Close()
                Case "out"
                    Fstm = New FileStream(MyFile, FileMode.Open, FileAccess.Read)
                    ' Decryption reads the input in 100-byte chunks like encryption. A MyWay other
                    ' than "in" or "out" does nothing but still returns True.
                    MyOutFile = Mid(MyFile, 1, shrB) & Mid(strFileName, 1, shrA - 1) & "me" & Mid(strFileName, shrA)
                    Fstm2 = New FileStream(MyOutFile, FileMode.OpenOrCreate, FileAccess.Write)
                    Fstm2.SetLength(0)
                    length = Fstm.Length
                    FileLen = 0
                    destream2 = New CryptoStream(Fstm2, aa.CreateDecryptor(bytKey, IV_64), CryptoStreamMode.Write)
                    While FileLen < length
                        i = Fstm.Read(bytBuff, 0, 100)
                        destream2.Write(bytBuff, 0, i)
                        FileLen += i
                    End While
                    destream2.Close()
                    destream2.Dispose()
                    Fstm2.Close()
                    Fstm2.Dispose()
                    Fstm.Close()
                    Fstm.Dispose()
            End Select
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    '******************************************************************************
    Public Function GetSjs(ByVal shrMin As Int16, ByVal shrMax As Int16, ByRef arrSjs() As Int16) As Boolean
        Dim shrA, shrB, shrC As Int16
        Randomize()
        ' Fills arrSjs with a random ordering of the values shrMin..shrMax. Each slot is first set
        ' to -1 so that no real value is mistaken for one already drawn.
        ReDim arrSjs(shrMax - shrMin)
        For shrA = shrMin To shrMax
            arrSjs(shrA) = -1
        Next
        For shrA = shrMin To shrMax
            Do
                ' CShort rounds, so with shrMin = 0 and shrMax = 5 each draw is 0 to 5. A draw is
                ' repeated until it is not yet in the array, which yields a permutation of 0..5.
                shrC = shrMin + CShort(Rnd() * shrMax)
                shrB = Array.IndexOf(arrSjs, shrC)
            Loop Until shrB = -1
            arrSjs(shrA) = shrC
        Next
        Return True
    End Function
    '********************************************************************************
    Public Function TextToLine(ByVal strWord As String) As String
        Dim shrA As Int16
        Dim strLine As String = Nothing
        Dim strNumber As String
        Dim shrLen As Int16 = Len(strWord)
        ' Cuts the text into 15-character lines, each ending in CRLF. Twenty characters give a
        ' 15-character line and a 5-character line. Empty text returns Nothing.
        For shrA = 1 To shrLen Step 15
            strNumber = Mid(strWord, shrA, 15)
            strLine += strNumber & vbCrLf '用于名称和说明时
        Next
        Return strLine
    End Function
    '************************************************************************************************

    Public Function GetLunarDate(ByVal SolarDate As Date) As String
        '作用.将公历日期转换为农历日期.
        Dim YearNo, MonthNo, DayNo, WeekNo As Object
        Dim TmpStr, DayId, YearStr, LunarStr As Object
        Dim DayNum, EndFlag, i, MonthCount, MonthId, BitValue, BitNo As Object
        Dim WeekStr() As Object = {" * ", "周日", "周一", "周二", "周三", "周四", "周五", "周六"}
        Dim SGa() As Object = {"甲", "乙", "丙", "丁", "戊", "己", "庚", "辛", "壬", "癸"}
        Dim SGz() As Object = {"子", "丑", "寅", "卯", "辰", "巳", "午", "未", "申", "酉", "戌", "亥"}
        Dim SGzd() As Object = {"鼠", "牛", "虎", "兔", "龙", "蛇", "马", "羊", "猴", "鸡", "狗", "猪"}
        Dim DayStr() As Object = {"*", "初一", "初二", "初三", "初四", "初五", "初六", "初七", "初八", "初九", "初十", "十一", "十二", "十三", "十四", "十五", "十六", "十七", "十八", "十九", "二十", "廿一", "廿二", "廿三", "廿四", "廿五", "廿六", "廿七", "廿八", "廿九", "三十"}
        Dim MonthStr() As Object = {"*", "正", "二", "三", "四", "五", "六", "七", "八", "九", "十", "十一", "腊"}
        Dim Day_Mon() As Object = {0, 31, 59, 90, 120, 151, 181, 212, 243, 273, 304, 334}
        ' One entry per lunar year, starting with 1921 as YearNo = 1921 + i shows. Its bits give
        ' each month's length and its value / 65536 gives the leap month position. The variables
        ' are declared As Object, so all the arithmetic here is late-bound.
        Dim MonthInfo() As Object = {2635, 333387, 1701, 1748, 267701, 694, 2391, 133423, 1175, 396438, 3402, 3749, 331177, 1453, 694, 201326, 2350, 465197, 3221, 3402, 400202, 2901, 1386, 267611, 605, 2349, 137515, 2709, 464533, 1738, 2901, 330421, 1242, 2651, 199255, 1323, 529706, 3733, 1706, 398762, 2741, 1206, 267438, 2647, 1318, 204070, 3477, 461653, 1386, 2413, 330077, 1197, 2637, 268877, 3365, 531109, 2900, 2922, 398042, 2395, 1179, 267415, 2635, 661067, 1701, 1748, 398772, 2742, 2391, 330031, 1175, 1611, 200010, 3749, 527717, 1452, 2742, 332397, 2350, 3222, 268949, 3402, 3493, 133973, 1386, 464219, 605, 2349, 334123, 2709, 2890, 267946, 2773, 592565, 1210, 2651, 395863, 1323, 2707, 265877}
        YearNo = Year(SolarDate) '求得相应的公历(阳历)年、月、日数值
        MonthNo = Month(SolarDate)
        DayNo = SolarDate.Day

        TmpStr = YearNo & "年" '将公历年数值转换为字符串TmpStr
        If MonthNo < 10 Then
            TmpStr = TmpStr & "0" & MonthNo & "月" '月份为一位数时，需要在前添加"0"符号
        Else
            TmpStr = TmpStr & MonthNo & "月"
        End If
        If DayNo < 10 Then
            TmpStr = TmpStr & "0" & DayNo & "日" '日期为一位数时，需要在前添加"0"符号
        Else
            TmpStr = TmpStr & DayNo & "日"
        End If
        WeekNo = Weekday(SolarDate, FirstDayOfWeek.Sunday) '求公历(阳历)日期对应的星期数
        DayId = WeekStr(WeekNo)
        '求得从1921年起至该日的总天数
        DayNum = (YearNo - 1921) * 365 + Int((YearNo - 1921) / 4) + DayNo + Day_Mon(MonthNo - 1) - 38
        ' DayNum counts solar days from a fixed point in 1921. Leap days are counted as every
        ' fourth year: 1925 adds Int(4 / 4) = 1, and a year divisible by 4 adds one more after
        ' February.
        If YearNo Mod 4 = 0 And MonthNo > 2 Then DayNum = DayNum + 1
        EndFlag = 0
        i = 0
        Do
            ' An entry below 4095 means 12 months, with MonthId counting down from 11 to 0.
            ' Otherwise the year has 13 months.
            If MonthInfo(i) < 4095 Then
                MonthCount = 11
            Else
                MonthCount = 12
            End If
            MonthId = MonthCount
            Do Until MonthId < 0
                BitValue = MonthInfo(i)
                ' Halving MonthId times moves bit MonthId to the bottom. Mod 2 then makes the
                ' month 30 days when the bit is 1 and 29 days when it is 0.
                For BitNo = 1 To MonthId
                    BitValue = Int(BitValue / 2)
                Next
                BitValue = BitValue Mod 2 '该月为大月(30天)或小月(29天)
                ' Months are subtracted until DayNum fits in the current one. The year and month
                ' indexes then identify the lunar date and DayNum is its day.
                If DayNum <= 29 + BitValue Then
                    EndFlag = 1
                    Exit Do
                End If
                DayNum = DayNum - 29 - BitValue
                MonthId = MonthId - 1
            Loop
            If EndFlag = 1 Then Exit Do
            i = i + 1
        Loop
        YearNo = 1921 + i
        MonthNo = MonthCount - MonthId + 1
        DayNo = DayNum
        ' In a 13-month year, the month just after the leap position becomes negative to mark it
        ' as the leap month. Later months shift down by one, and a negative month gets the "闰"
        ' prefix below.
        If MonthCount = 12 Then
            If MonthNo = Int(MonthInfo(i) / 65536) + 1 Then
                MonthNo = 1 - MonthNo
            ElseIf MonthNo > Int(MonthInfo(i) / 65536) + 1 Then
                MonthNo = MonthNo - 1
            End If
        End If
        ' Stem and branch are indexed from YearNo - 4 mod 60. Only the month and day text,
        ' LunarStr, is returned.
        YearStr = "农历" & SGa(((YearNo - 4) Mod 60) Mod 10) & SGz(((YearNo - 4) Mod 60) Mod 12) & "年"
        YearStr = YearStr & "(" & SGzd(((YearNo - 4) Mod 60) Mod 12) & ")"
        If MonthNo < 1 Then
            LunarStr = "闰" & MonthStr(-1 * MonthNo)
        Else
            LunarStr = MonthStr(MonthNo)
        End If
        LunarStr = LunarStr & "月"
        LunarStr = LunarStr & DayStr(DayNo)
        Return LunarStr
    End Function
    ''' <summary>
    ''' Posts an empty form to a fixed web page and scrapes the address text from it. Any failure
    ''' returns Nothing.
    ''' </summary>
    Public Function GetIp() As String
        Try
            Dim mySite As String = "http://www.ikaka.com/ip/index.asp"
            Dim myEncod As String = "GB2312"
            Dim i As Integer
            Dim sHtml As String
            Dim URi As New Uri(mySite)
            Dim strStart As String
            Dim bdate As Byte() = System.Text.Encoding.ASCII.GetBytes("")
            Dim hres As HttpWebRequest = WebRequest.Create(URi)
            hres.Method = "POST"
            hres.ContentType = "application/x-www-form-urlencoded"
            hres.ContentLength = 0
            hres.CookieContainer = New CookieContainer
            ' Writing a zero-length body matches the ContentLength of 0 set above.
            hres.GetRequestStream().Write(bdate, 0, bdate.Length)

            Dim hwrs As HttpWebResponse = hres.GetResponse()
            Dim stmReader As New IO.StreamReader(hwrs.GetResponseStream, System.Text.Encoding.GetEncoding(myEncod))
            sHtml = Nothing
            Do
                Dim sline As String = stmReader.ReadLine
                sHtml &= sline & vbCrLf
                If sline Is Nothing Then Exit Do
            Loop
            stmReader.Close()
            hres.Abort()
            hwrs.Close()
            ' The address is taken from the 20 characters starting 21 after the marker text, cut
            ' at the next "<". This depends entirely on the page's layout.
            i = InStr(sHtml, "你的IP", CompareMethod.Binary)
            strStart = Mid(sHtml, i + 21, 20)
            i = InStr(strStart, "<", CompareMethod.Binary)
            sHtml = Mid(strStart, 1, i - 1)
            Return sHtml
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Builds an identifier from the processor ID and a disk serial number. Each is reduced to the
    ''' sum of its character codes squared, and the two decimal sums are joined. "AB" reduces to 65²
    ''' + 66² = 8581.
    ''' </summary>
    Public Function GetMachineId() As String
        Dim isCpu As String = "oblalio"

        Try
            ' If the WMI query fails, isCpu keeps its default. With several processors, the last
            ' one enumerated wins.
            Dim mc As New Management.ManagementClass("Win32_Processor") '使用的是CPUID
            Dim mcs As Management.ManagementObjectCollection = mc.GetInstances
            For Each m As Management.ManagementObject In mcs
                isCpu = m.Properties("ProcessorId").Value.ToString
            Next
        Catch ex As Exception

        End Try
        Dim IdCpu As String = ""
        Try
            ' If reading a serial number throws, for example when the property is empty, the catch
            ' uses the signature of the last disk drive instead.
            Dim mos As New Management.ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
            For Each mo As Management.ManagementObject In mos.Get
                IdCpu = mo("SerialNumber").ToString.Trim
            Next
        Catch ex As Exception
            Dim disk_Id2 As UInt32
            Dim mos As New Management.ManagementObjectSearcher("SELECT * FROM Win32_DiskDrive")
            For Each mo As Management.ManagementObject In mos.Get
                disk_Id2 = CUInt(mo("signature"))
            Next
            IdCpu = disk_Id2.ToString
        End Try
        '取数字序号.
        Dim Num1, Num2, i, zf As Integer
        ' Asc gives the ANSI code of each character, and the squares are summed into an Integer.
        For i = 1 To Len(isCpu)
            zf = Asc(Mid(isCpu, i, 1))
            Num1 += zf * zf
        Next
        For i = 1 To Len(IdCpu)
            zf = Asc(Mid(IdCpu, i, 1))
            Num2 += zf * zf
        Next
        Return Num1.ToString & Num2.ToString
    End Function
    ''' <summary>
    ''' Mode 1 encrypts MyData with DES under the fixed key and returns Base64. Mode 2 reverses
    ''' that. Any other mode returns Nothing.
    ''' </summary>
    Public Function DcsfJmzfc(ByVal MyData As String, ByVal intWay As Byte) As String
        Dim bytKey() As Byte
        Dim myIV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}
        Dim myKey As String = "CHANGEME"
        Dim mgmc As New DESCryptoServiceProvider
        Dim iPwd() As Byte
        Dim iKey() As Byte
        Dim MyStream As MemoryStream
        Dim EncStream As CryptoStream
        Dim bytes() As Byte
        Dim MyStream2 As MemoryStream
        Dim EncStream2 As CryptoStream
        Dim sDeout As String
        Dim retuB() As Byte
        Dim retu As String
        Dim temb() As Byte
        Dim temSB As UTF8Encoding

        DcsfJmzfc = ""
        ' The key bytes come from UTF-8 when encrypting and from the default ANSI encoding when
        ' decrypting. The two agree for an ASCII key, and DES requires it to give 8 bytes.
        Select Case intWay
            Case 1 '密码加密
                iKey = System.Text.Encoding.UTF8.GetBytes(myKey)
                iPwd = System.Text.Encoding.UTF8.GetBytes(MyData)
                MyStream = New MemoryStream
                EncStream = New CryptoStream(MyStream, mgmc.CreateEncryptor(iKey, myIV), CryptoStreamMode.Write)
                EncStream.Write(iPwd, 0, iPwd.Length)
                EncStream.FlushFinalBlock()
                DcsfJmzfc = Convert.ToBase64String(MyStream.ToArray)
                Return DcsfJmzfc
            Case 2 '密码解密
                Try
                    temb = System.Text.Encoding.Default.GetBytes(myKey)
                    retuB = Convert.FromBase64String(MyData)
                    MyStream2 = New MemoryStream
                    EncStream2 = New CryptoStream(MyStream2, mgmc.CreateDecryptor(temb, myIV), CryptoStreamMode.Write)
                    EncStream2.Write(retuB, 0, retuB.Length)
                    EncStream2.FlushFinalBlock()
                    temSB = New UTF8Encoding()
                    sDeout = temSB.GetString(MyStream2.ToArray)
                    DcsfJmzfc = sDeout
                Catch ex As Exception
                    ' A failed decryption or a Base64 error returns the input prefixed with "#",
                    ' so the caller can tell it apart from real plaintext.
                    DcsfJmzfc = "#" & MyData
                End Try
            Case Else
                Return Nothing
        End Select
        Return DcsfJmzfc
    End Function
    ''' <summary>
    ''' Shifts each character found in arrDzlb by a number of places derived from the key.
    ''' Characters not in arrDzlb are copied as they are, and Nothing text returns Nothing.
    ''' </summary>
    Public Function DcJmJmZf(ByVal strText As String, ByVal strWay As String, ByVal strKey As String) As String
        '加密解密常用词;strWay=1表示加密;strWay=2表示解密
        Dim index, zm As Int32
        If strText = Nothing Then Return Nothing
        Dim strCipher As New StringBuilder(300)
        ' The shift comes from NumLongToShort, so it is between 1 and 99.
        Dim shrZf As Short = NumLongToShort(strKey)
        For i As Int32 = 0 To strText.Length - 1
            Dim strZf As String = strText(i)  '待置换的单个字符串
            index = Array.IndexOf(arrDzlb, strZf)
            If index >= 0 Then
                ' With 26 entries and a shift of 10, index 20 encrypts to 30 Mod 26 = 4 and
                ' decrypts back to 4 - 10 + 26 = 20. The round trip needs arrDzlb to have no
                ' repeats and at least as many entries as the shift. A strWay other than "1" or
                ' "2" leaves characters unchanged.
                If strWay = "1" Then '加密
                    index = index + shrZf
                    If index > arrDzlb.Length - 1 Then index = index Mod arrDzlb.Length
                ElseIf strWay = "2" Then '解密
                    index = index - shrZf
                    If index < 0 Then index = index + arrDzlb.Length
                End If
                strCipher.Append(arrDzlb(index))
            Else
                strCipher.Append(strZf)
            End If
        Next
        Return strCipher.ToString
    End Function
    ''' <summary>
    ''' Returns the uppercase hex SHA-1 of a copy of the running executable: 20 bytes give 40
    ''' characters. The result is Nothing if copying or hashing fails. The executable is expected to
    ''' sit in DirPath.
    ''' </summary>
    Public Function GetHaxCode() As String
        Dim strEXE, strCode As String
        strEXE = Nothing
        strCode = Nothing
        Try
            ' The hash is computed on the copy alrinix.exe in DirPath, not on the running file
            ' itself.
            strEXE = DirPath & IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) & ".exe"
            File.Copy(strEXE, DirPath & "alrinix.exe", True)
            strEXE = DirPath & "alrinix.exe"
            Dim algName As String = "SHA1"
            Dim alg As HashAlgorithm = HashAlgorithm.Create(algName)
            Dim fs As New FileStream(strEXE, FileMode.Open)
            Dim hash As Byte() = alg.ComputeHash(fs)

            Dim hashLength As Integer = hash.Length
            Dim sb As New StringBuilder(hashLength)
            For Each d As Byte In hash
                sb.AppendFormat("{0:X2}", d)
            Next
            strCode = sb.ToString
            alg.Clear()
            fs.Dispose()
            hash = Nothing
        Catch ex As Exception

        End Try
        Try
            ' Deletion runs in its own Try, so it is attempted even when hashing failed. It only
            ' succeeds once the FileStream above has been disposed.
            If File.Exists(strEXE) Then File.Delete(strEXE)
        Catch ex As Exception

        End Try
        Return strCode
    End Function
End Module
