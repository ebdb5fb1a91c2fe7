Imports System.IO
Imports System.Net

''' <summary>
''' 本站 FTP 访问：登录后按当前目录列目录、下载文件。每个操作都是一次 FtpWebRequest。
''' </summary>
Public Class FTPAccess
    Private Const FtpHost As String = "ftp://files.example"
    Private ReadOnly m_Credential As New NetworkCredential("ftpuser", "YOUR_FTP_PASSWORD")
    ''' <summary>
    ''' Current directory, always ending in "/"; GetFileList and DownloadFile append names to it.
    ''' </summary>
    Private m_Dir As String = "/"

    Private Function Request(ByVal path As String, ByVal method As String) As FtpWebRequest
        Dim req As FtpWebRequest = CType(WebRequest.Create(FtpHost & path), FtpWebRequest)
        req.Method = method
        req.Credentials = m_Credential
        ' Each request closes its connection when done, so no server state carries over; the
        ' current directory lives only in m_Dir.
        req.KeepAlive = False
        Return req
    End Function

    Private Function ListDir(ByVal path As String) As String()
        Dim lines As New List(Of String)
        Using resp As WebResponse = Request(path, WebRequestMethods.Ftp.ListDirectory).GetResponse()
            ' Listings are decoded with the system default code page, and blank lines are dropped.
            Using rd As New StreamReader(resp.GetResponseStream(), System.Text.Encoding.Default)
                Do
                    Dim line As String = rd.ReadLine()
                    If line Is Nothing Then Exit Do
                    If line <> "" Then lines.Add(line)
                Loop
            End Using
        End Using
        Return lines.ToArray()
    End Function

    Public Function Login() As Boolean
        ' Login just checks that the root can be listed with the stored credentials.
        Return ChangeDirectory("/")
    End Function

    Public Function ChangeDirectory(ByVal dirName As String) As Boolean
        ' A trailing slash is added, e.g. "/pics" becomes "/pics/"; m_Dir changes only after the
        ' listing succeeds, so a failed change keeps the old directory.
        If Right(dirName, 1) <> "/" Then dirName &= "/"
        Try
            ListDir(dirName)
            m_Dir = dirName
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function GetFileList(ByVal dirName As String) As String()
        ' Errors from the listing are not caught here and reach the caller.
        Return ListDir(m_Dir & dirName)
    End Function

    '下载当前目录下的 netFile 到本机 bdFile；binary 为 "true" 时按二进制传送
    Public Sub DownloadFile(ByVal netFile As String, ByVal bdFile As String, ByVal binary As String)
        Dim req As FtpWebRequest = Request(m_Dir & netFile, WebRequestMethods.Ftp.DownloadFile)
        ' Only "true", in any letter case, selects binary; anything else means ASCII transfer.
        req.UseBinary = (LCase(binary) = "true")
        Using resp As WebResponse = req.GetResponse(), fs As New FileStream(bdFile, FileMode.Create)
            resp.GetResponseStream().CopyTo(fs)
        End Using
    End Sub

    Public Sub CloseConnection()
        ' Only the current directory is reset to the root; there is no open session to end.
        m_Dir = "/"
    End Sub

    Public Sub QUIT()
        CloseConnection()
    End Sub
End Class
