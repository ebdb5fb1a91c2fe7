Imports Microsoft.VisualBasic.ControlChars
Imports System.Data.OleDb
Imports System.Math
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Path
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net
Imports System.Collections.Generic
Imports System.Web

Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' CStr turns the Checked state into "True" or "False", and that text is the value written for
    ''' the 找图本站优先 node. The three handlers below follow the same pattern with their own node names.
    ''' </summary>
    Private Sub mnuSz_Bzyx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSz_Bzyx.Click
        Dim bln As Boolean
        Dim strCheck As Boolean = mnuSz_Bzyx.Checked
        bln = ModifyXml(DirPath & "data\config.xml", "找图本站优先", "title", CStr(strCheck))
        If bln = True Then
            mnuText.Text = "设置成功！"
        Else
            mnuText.Text = "设置失败！"
        End If
    End Sub

    Private Sub mnuZdqj_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuZdqj.Click
        Dim bln As Boolean
        Dim strCheck As Boolean = mnuZdqj.Checked
        bln = ModifyXml(DirPath & "data\config.xml", "hzck", "title", CStr(strCheck))
        If bln = True Then
            mnuText.Text = "设置成功！"
        Else
            mnuText.Text = "设置失败！"
        End If
    End Sub

    Private Sub mnuZdlz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZdlz.Click
        Dim bln As Boolean
        Dim strCheck As Boolean = mnuZdlz.Checked
        bln = ModifyXml(DirPath & "data\config.xml", "hfck", "title", CStr(strCheck))
        If bln = True Then
            mnuText.Text = "设置成功！"
        Else
            mnuText.Text = "设置失败！"
        End If
    End Sub

    Private Sub mnuZdbfsy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZdbfsy.Click
        Dim bln As Boolean
        Dim strCheck As Boolean = mnuZdbfsy.Checked
        bln = ModifyXml(DirPath & "data\config.xml", "hyzj", "title", CStr(strCheck))
        If bln = True Then
            mnuText.Text = "设置成功！"
        Else
            mnuText.Text = "设置失败！"
        End If
    End Sub

    Private Sub mnuSyxg_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSyxg.Click
        Dim bty As Byte
        ' Only the values 1 and 2 get past the check below. The value is then passed to DcJmJmZf
        ' as text, as its mode argument.
        bty = CByte(mnuText.Text)
        If bty = 1 Or bty = 2 Then
        Else
            MsgBox("请在文本框中输入1或2")
            Exit Sub
        End If

        Dim file, oldstr, newline As String
        Dim Arr_old() As String
        Dim Ok As Boolean
        file = "d:\old.txt"
        Arr_old = Nothing
        ' Arr_old is filled through ReadFileToArray's by-reference argument.
        Ok = ReadFileToArray(file, Arr_old)
        Dim fs As New StreamWriter("d:\new.txt", False, Encoding.Default)
        For i As Integer = 0 To Arr_old.Length - 1
            oldstr = Arr_old(i)
            ' The loop ends at the first empty line, so later lines are never written. With input
            ' lines "a", "", "b", only the converted "a" reaches new.txt.
            If oldstr = "" Or oldstr = Nothing Then Exit For
            newline = DcJmJmZf(oldstr, CStr(bty), "ENCRYPTION_KEY")
            fs.WriteLine(newline)
            ' The form caption shows the index of the line being processed, as a progress count.
            Me.Text = i.ToString
        Next i
        fs.Close()
        Arr_old = Nothing
        MsgBox("ok")

    End Sub

    Private Sub mnuYswj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYswj.Click
        Dim sFile As String = MeNet.mnuText.Text
        ' Only a four-character name is accepted. For example, "abcd" compresses DirPath\abcd.mdb
        ' into DirPath\abcd.rar.
        If Len(sFile) <> 4 Then Exit Sub
        Dim filefrom As String = DirPath & sFile & ".mdb"
        Dim fileto As String = DirPath & sFile & ".rar"
        Dim bln As Boolean = ClsZip.ZipFile(filefrom, fileto)
        MsgBox("ok!")
    End Sub

    Private Sub mnuJmwj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuJmwj.Click
        Dim sFile As String = MeNet.mnuText.Text
        If Len(sFile) <> 4 Then Exit Sub
        ' This expects the .rar that mnuYswj_Click produces for the same four-character name. It
        ' processes that file with MyMm in "in" mode.
        Dim bln As Boolean = JmjmFile(DirPath & sFile & ".rar", MyMm, "in")
        MsgBox("ok!")
    End Sub

    Private Sub mnuYswjj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuYswjj.Click
        ' Compresses a whole fixed folder into an archive of the same name beside it.
        Dim bln As Boolean = ClsZip.ZipDir("E:\第二编程项目\telvivik-.Net2.0\数据库\处理的数据库\kysb", "E:\第二编程项目\telvivik-.Net2.0\数据库\处理的数据库\kysb.rar")
        MsgBox("ok!")
    End Sub

    Private Sub mnuTqwjm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTqwjm.Click
        Dim sMlFile As String = "g:\namelist.txt"
        If File.Exists(sMlFile) Then File.Delete(sMlFile)

        Dim fs As New StreamWriter(sMlFile, False, System.Text.Encoding.Default)
        Dim sFtpPath As String = "ftp://files.example/wwwroot/AutoMv/music"
        Dim sFtpUserID As String = "ftpuser"
        Dim sFtpPassword As String = "YOUR_FTP_PASSWORD"
        ' nFtpLen is the upper bound of the array GetFTPFile returns, so 1800 gives 1801 slots,
        ' indexed 0 to 1800.
        Dim nFtpLen As Integer = 1800
        Dim sFileList As String()
        sFileList = GetFTPFile(sFtpPath, sFtpUserID, sFtpPassword, nFtpLen)
        ' UBound covers every slot, not only the filled ones. The Nothing entries after the listed
        ' names are written as empty lines, so namelist.txt always has 1801 lines.
        For i As Integer = 0 To UBound(sFileList)
            fs.WriteLine(sFileList(i))
        Next i
        fs.Close()
        MsgBox("ok!")

    End Sub
    ''' <summary>
    ''' ListDirectory returns one name per line. Each line goes into the next slot of a preallocated
    ''' array until ReadLine returns Nothing. That Nothing stays in the slot after the last name and
    ''' marks the end of the list for callers.
    ''' </summary>
    Public Function GetFTPFile(ByVal sFtpPath As String, ByVal sFtpUserID As String, ByVal sFtpPassword As String, ByVal nLen As Integer) As String()
        Dim nFile As Integer = 0
        Dim sFileName(nLen) As String
        ''连接FTP
        Dim oFtpRequest As FtpWebRequest = FtpWebRequest.Create(sFtpPath)
        ''设置FTP操作
        oFtpRequest.Method = WebRequestMethods.Ftp.ListDirectory
        ''登陆FTP
        oFtpRequest.UseBinary = False
        oFtpRequest.Credentials = New NetworkCredential(sFtpUserID, sFtpPassword)
        Dim oFtpResponse As FtpWebResponse = oFtpRequest.GetResponse
        Dim oIOStreamTemp As Stream = oFtpResponse.GetResponseStream
        ' Names are decoded with the system's default ANSI code page.
        Dim oStreamReadTemp As New StreamReader(oIOStreamTemp, System.Text.Encoding.Default)
        sFileName(nFile) = oStreamReadTemp.ReadLine()
        Do Until IsNothing(sFileName(nFile))

            '继续遍历已下载的文件
            nFile = nFile + 1

            '读取每个文件名并赋值给每个数组元素
            sFileName(nFile) = oStreamReadTemp.ReadLine()
        Loop
        ' The reader, the response and the underlying stream are each closed before the array is
        ' returned.
        oStreamReadTemp.Close()
        oFtpResponse.Close()
        oIOStreamTemp.Close()

        Return sFileName
    End Function
    ''' <summary>    
    ''' FTP上传文件    
    ''' </summary>    
    ''' <param name="bdFile">本地文件地址</param>    
    ''' <param name="webFile">FTP地址</param>    
    Private Sub UpXmlFile(ByVal bdFile As String, ByVal webFile As String)
        ' FTPServer    
        Dim ftpUrl As String = "http://files.example/telvivik/up/ftp://203.0.113.46/" & webFile

        Dim reqFTP As FtpWebRequest
        '根据uri创建   FtpWebRequest   对象   
        reqFTP = FtpWebRequest.Create(ftpUrl)
        reqFTP.Method = WebRequestMethods.Ftp.UploadFile
        '   FTP用户名和密码 
        reqFTP.Credentials = New NetworkCredential("ftpuser", "YOUR_FTP_PASSWORD")

        Dim fileReader As StreamReader = New StreamReader(bdFile)
        ' The local file is read as text and re-encoded as UTF-8 bytes. The bytes sent are UTF-8
        ' whatever encoding the file had, and no byte-order mark is added.
        Dim FileContentstr As Byte() = System.Text.Encoding.UTF8.GetBytes(fileReader.ReadToEnd())
        fileReader.Close()

        ' The length must be set before the request stream is opened.
        reqFTP.ContentLength = FileContentstr.Length
        '   把上传的文件写入流  
        Dim reqStream As Stream = reqFTP.GetRequestStream
        reqStream.Write(FileContentstr, 0, FileContentstr.Length)
        reqStream.Close()
        ' Fetching the response completes the upload. A failure reported by the server surfaces
        ' here as a WebException.
        Dim result As FtpWebResponse = CType(reqFTP.GetResponse, FtpWebResponse)
        result.Close()

    End Sub

    Private Sub mnuUpFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpFile.Click

    End Sub

    Private Sub mnuText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuText.Click
        ' Selecting all the text lets typed input replace the old status message, since other
        ' handlers read their input from this box.
        mnuText.SelectAll()
    End Sub

    Private Sub mnuSc_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSc.Click
        Dim data_file As String = DirPath & "data\scb.txt"

        ' An empty list file is created when none exists, so the first run starts with an empty
        ' list.
        If File.Exists(data_file) = False Then
            Dim s As New FileStream(data_file, FileMode.Create)
            s.Close()
        End If
        Dim Wallpaper_new As String
        Dim MyDb As Microsoft.VisualBasic.Collection
        Dim FontColorString As String
        MyDb = New Collection
        Dim str As String
        Try
            Dim sr1 As StreamReader = New StreamReader(data_file, System.Text.Encoding.GetEncoding("gb2312"))
            Do
                str = sr1.ReadLine()
                ' In VB an empty string equals Nothing, so reading stops at the first blank line
                ' as well as at the end of the file.
                If str = Nothing Then Exit Do
                ' If word.cm is already in the list, the handler reports it and exits. Neither the
                ' list file nor the wallpaper is changed.
                If Trim(str) = Trim(word.cm) Then
                    mnuText.Text = "词目雷同！"
                    sr1.Close()
                    MyDb.Clear()
                    Exit Sub
                End If
                If str = "" Then
                Else
                    MyDb.Add(str)
                End If
            Loop
            sr1.Close()
        Catch ex As Exception
            mnuText.Text = "读文件失败！"
            Exit Sub
        End Try


        ' This keeps at most ten entries once the new one is added. The Collection is 1-based, so
        ' removing item 1 drops the oldest. With 12 entries, 3 are removed, leaving 9, and the
        ' append below makes 10.
        If MyDb.Count >= 10 Then
            For i As Integer = 1 To MyDb.Count - 9
                MyDb.Remove(1)
            Next i
        End If
        MyDb.Add(word.cm)
        ' The whole list is rewritten, oldest entry first, with the newest on the last line.
        Dim sw1 As New StreamWriter(data_file, False, System.Text.Encoding.Default)
        For i As Integer = 1 To MyDb.Count
            sw1.WriteLine(MyDb(i))
        Next
        sw1.Close()
        Dim Wallpaper_old As String
        Dim regKey As RegistryKey
        regKey = Registry.CurrentUser
        ' The current wallpaper path is read from HKCU\Control Panel\Desktop. "nothing" is the
        ' default when the value is absent.
        regKey = regKey.OpenSubKey("Control Panel\Desktop\", True)
        With regKey
            Wallpaper_old = Nothing
            If regKey IsNot Nothing Then
                Wallpaper_old = CStr(.GetValue("Wallpaper", "nothing"))
            End If
            regKey.Close()
        End With
        ' The canvas matches SW by SH, and each source image is stretched to fill it.
        imgArea.bitSave = New Bitmap(CInt(SW), CInt(SH))
        imgArea.grpDraw = Graphics.FromImage(imgArea.bitSave)
        ' When no usable wallpaper exists, the built-in csfg resource is the background.
        If Wallpaper_old = "nothing" Or (Not File.Exists(Wallpaper_old)) Then
            imgArea.grpDraw.DrawImage(My.Resources.csfg, 0, 0, SW, SH)
            ' With no wallpaper set, the picture drawn is kept in pic\ as the plain picture of the
            ' composite.
            If Wallpaper_old = "nothing" OrElse Wallpaper_old = "" Then Wallpaper_old = DirPath & "pic\csfg.bmp" : My.Resources.csfg.Save(Wallpaper_old, Imaging.ImageFormat.Bmp)
        Else
            ' If the current wallpaper is one this handler made, the plain picture is recovered by
            ' removing "_new", trying .jpg when that .bmp is absent. For example, C:\p\a_new.bmp
            ' leads to C:\p\a.bmp or C:\p\a.jpg. Storing that path keeps the next output name at
            ' a_new.bmp instead of a_new_new.bmp.
            If InStr(Wallpaper_old, "_new") > 0 Then
                Dim yc As String = Replace(Wallpaper_old, "_new", "")
                If Not File.Exists(yc) Then
                    yc = Replace(yc, ".bmp", ".jpg")
                End If
                Try
                    Dim ycImg As New Bitmap(yc) : imgArea.grpDraw.DrawImage(ycImg, 0, 0, SW, SH) : ycImg.Dispose()
                    Wallpaper_old = yc
                Catch ex As Exception
                    MsgBox("出现错误！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End Try
            Else
                Dim oldImg As New Bitmap(Wallpaper_old) : imgArea.grpDraw.DrawImage(oldImg, 0, 0, SW, SH) : oldImg.Dispose()
            End If
        End If
        Dim strFormat As StringFormat
        strFormat = New StringFormat()
        strFormat.FormatFlags = StringFormatFlags.DirectionVertical
        ' The colour is the "R,G,B" text saved by mnuZmys_Click.
        FontColorString = ReadXml(DirPath & "data\config.xml", "文字颜色", "title")
        Dim FontColor As Color = ColorStringToColor(FontColorString, False)
        Dim ffont As Font = New Font("宋体", 12, FontStyle.Bold)
        Dim mysb As SolidBrush = New SolidBrush(FontColor)
        imgArea.grpDraw.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
        For i As Integer = 1 To MyDb.Count
            ' Entries form columns from right to left, each 20 units wide (font size 12 plus 8).
            ' With SW = 1024, entry 1 is at x 1004 and entry 2 at x 984. Each number sits at the
            ' top of its column, with the text below it from y 20.
            imgArea.grpDraw.DrawString(i.ToString, ffont, mysb, SW - (ffont.Size + 8) * i, 0)
            ' libgdiplus misplaces DirectionVertical text, so the characters are stacked one a line,
            ' which draws the same upright column.
            imgArea.grpDraw.DrawString(String.Join(Of Char)(vbLf, CStr(MyDb(i))), ffont, mysb, SW - (ffont.Size + 8) * i, ffont.Size + 8)
        Next
        ' The last four characters, taken to be the extension, are replaced. For example,
        ' D:\w\sky.jpg becomes D:\w\sky_new.bmp.
        Wallpaper_new = Mid(Wallpaper_old, 1, Len(Wallpaper_old) - 4) & "_new.bmp"
        With imgArea
            Try
                .bitSave.Save(Wallpaper_new, Imaging.ImageFormat.Bmp)
            Catch ex As Exception
                ' If saving fails, the drawing objects are released and the desktop keeps its
                ' current wallpaper.
                .bitSave.Dispose() : .grpDraw.Dispose() : Exit Sub
            End Try

            .bitSave.Dispose()
            .grpDraw.Dispose()
        End With
        ' This applies the new bitmap as the wallpaper. The flags save it to the user profile and
        ' notify running windows of the change.
        API.SystemParametersInfo(SPI_SETDESKWALLPAPER, 0, Wallpaper_new, SPIF_UPDATEINIFILE Or SPIF_SENDWININICHANGE)
    End Sub

    Private Sub mnuZmys_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZmys.Click
        Dim brn As Boolean
        Dim MyColorStr As String
        Dim myDialog As System.Windows.Forms.ColorDialog
        myDialog = New System.Windows.Forms.ColorDialog()
        myDialog.AllowFullOpen = False
        ' These sixteen integers fill the dialog's custom colour slots, which is the number the
        ' dialog holds.
        myDialog.CustomColors = New Integer(15) {6916092, 15195440, 16107657, 1836924, 3758726, 12566463, 7526079, 7405793, 6945974, 241502, 2296476, 5130294, 3102017, 7324121, 14993507, 11730944}
        myDialog.ShowHelp = True
        If myDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
        ' The colour is stored as decimal "R,G,B", for example "255,0,0", and the alpha channel is
        ' dropped.
        MyColorStr = myDialog.Color.R & "," & myDialog.Color.G & "," & myDialog.Color.B
        brn = ModFunction.ModifyXml(DirPath & "data\config.xml", "文字颜色", "title", MyColorStr)
        If brn = True Then
            mnuText.Text = "设置成功！"
        Else
            mnuText.Text = "设置失败！"
        End If
    End Sub

    Public Delegate Sub DownValueChangedEventHandler(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Delegate Sub SetText(ByVal str As String)

End Class
