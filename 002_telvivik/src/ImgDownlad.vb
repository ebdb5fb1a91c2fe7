' Downloads the resource at ImgUrl over HTTP and writes its bytes to the file path held in
' ImgName. Callers set both fields before calling DownImg.
Imports System.Net
Imports System.IO

Class ImgDownlad
    Friend ImgName As String
    Friend ImgUrl As String
    Friend Sub DownImg()
        Dim writeData As Byte()
        Dim s As Stream = Nothing, fs As Stream = Nothing
        Try
            Dim myWebRequest As HttpWebRequest = CType(WebRequest.Create(ImgUrl), HttpWebRequest)
            Dim myWebResponse As HttpWebResponse = CType(myWebRequest.GetResponse, HttpWebResponse)
            Dim lenght As Long = myWebResponse.ContentLength
            s = myWebResponse.GetResponseStream
            fs = New FileStream(ImgName, FileMode.Create)
            ' VB array bounds are inclusive, so this buffer holds 1025 bytes.
            writeData = New Byte(1024) {}
            ' Read returns 0 only at end of stream; writing just the count read keeps a short last
            ' chunk from being padded.
            Dim stopped As Integer = s.Read(writeData, 0, writeData.Length)
            Do While (stopped > 0)
                fs.Write(writeData, 0, stopped)
                stopped = s.Read(writeData, 0, writeData.Length)
            Loop
            fs.Close()
            s.Close()
        Catch ex As Exception
            ' A failed download leaves no partial file to be taken for the picture.
            If s IsNot Nothing Then s.Close()
            ' The colon keeps File.Delete inside the If, so nothing is deleted unless the file was
            ' opened.
            If fs IsNot Nothing Then fs.Close() : File.Delete(ImgName)
        End Try
    End Sub
End Class
