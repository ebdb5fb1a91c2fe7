Imports System.IO
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' 压缩与解压：场景文件（.tif）、图片列表（.rar）和数据文件都是普通的 zip 包。
''' </summary>
Public Class ClsZip

    '将一个文件压缩成 zipFile，包内只有该文件名
    Public Shared Function ZipFile(ByVal srcFile As String, ByVal zipFileName As String) As Boolean
        Try
            Using zs As New ZipOutputStream(File.Create(zipFileName))
                ' The entry name is the text after the last backslash; with none, InStrRev gives 0
                ' and the whole path is used.
                zs.PutNextEntry(New ZipEntry(Mid(srcFile, InStrRev(srcFile, "\") + 1)))
                Using fs As FileStream = File.OpenRead(srcFile)
                    fs.CopyTo(zs)
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' Any failure, such as an unreadable source or an unwritable target, shows only as
            ' False.
            Return False
        End Try
    End Function

    '将一个目录下的全部文件压缩成 zipFile
    Public Shared Function ZipDir(ByVal srcDir As String, ByVal zipFile As String) As Boolean
        Try
            Dim fz As New FastZip
            ' True makes FastZip include subdirectories as well.
            fz.CreateZip(zipFile, srcDir, True, "")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '将 zipFile 解压到目录 targetDir（不存在则建立）
    Public Shared Function UnZipFile(ByVal zipFile As String, ByVal targetDir As String) As Boolean
        ' A missing archive returns False before extraction starts; extraction errors also give
        ' False.
        If Not File.Exists(zipFile) Then Return False
        Try
            Dim fz As New FastZip
            fz.ExtractZip(zipFile, targetDir, "")
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
