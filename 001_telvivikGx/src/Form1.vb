''' <summary>
''' Updates telvivik.exe in the current working directory and then relaunches it. On load the
''' program ends if the executable is missing. Once the form is shown, DownLoadData streams the new
''' version into telvivik.txt while advancing ProgressBar1. On success the old executable becomes
''' telvivik.bak and the download takes its name. A failed download relaunches the old executable, a
''' failed swap tries to restore the backup, and a successful swap enables Timer1, whose ticks count
''' up myTime until the new executable is started and the program ends.
''' </summary>
Public Class Form1
    Dim DirPath As String
    Dim myTime As Integer = 0
    Dim exeFile As String
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Every path is built from the working directory, not from where this program's own file
        ' sits.
        DirPath = System.IO.Directory.GetCurrentDirectory & "\"
        exeFile = DirPath & "telvivik.exe"
        If System.IO.File.Exists(exeFile) = False Then
            MsgBox("文件[ " & exeFile & " ]损坏或丢失，需要重新安装！", MsgBoxStyle.Information, "友情提示")
            End
        End If
        Me.Show()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Call Process.Start(exeFile)
        End
    End Sub

    Private Sub Form1_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown

        Dim urlFile As String = "http://updates.example/telvivik/telvivik.txt"
        Dim saveFile As String = DirPath & "telvivik.txt"
        Label1.Text = saveFile
        If DownLoadData(urlFile, saveFile) = False Then
            MsgBox("本次文件下载失败，以后再升级！", MsgBoxStyle.Information, "友情提示")
            Try
                Call System.IO.File.Delete(saveFile)
            Catch ex As Exception

            End Try
            Call Process.Start(exeFile)
            End
        End If
        Try
            ' 备份原有文件（替换上次的备份），并将下载文件改名为要更新的文件
            Call System.IO.File.Delete(DirPath & "telvivik.bak")
            Call Rename(exeFile, DirPath & "telvivik.bak")
            Call Rename(saveFile, exeFile)
        Catch ex As Exception
            MsgBox("文件处理出错，本次升级失败！", MsgBoxStyle.Information, "友情提示")
            Try
                Call System.IO.File.Delete(saveFile)
                ' Rollback puts the backup back under the executable's name, so the old version
                ' can still be started.
                Call Rename(DirPath & "telvivik.bak", exeFile)
            Catch ex2 As Exception
                MsgBox("处理出错，本次升级失败！", MsgBoxStyle.Information, "友情提示")
            End Try
            ' Returning here leaves the form open and Timer1 off, so nothing is relaunched.
            Exit Sub
        End Try

        Timer1.Enabled = True
    End Sub

    Private Function DownLoadData(ByVal URL As String, ByVal saveFile As String) As Boolean
        '此处的URL是一个指向你要下载的文件的地址的字符串。saveFile是你要保存到硬盘上的相对或绝对路径，最后make sure目录已经存在
        Dim Myrp As System.Net.HttpWebResponse = Nothing, so As System.IO.Stream = Nothing
        Try
            Dim Myrq As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(URL)
            Myrq.Timeout = 8000
            Myrp = Myrq.GetResponse
            Dim totalBytes As Long = Myrp.ContentLength
            ' A ContentLength of -1 means the server sent no length, which leaves no maximum for
            ' ProgressBar1, so the download is abandoned.
            If totalBytes = -1 Then
                MsgBox("文件【" & saveFile & "】下载失败，请另选时段更新！", MsgBoxStyle.Information, "友情提示")
                Return False
            End If
            ProgressBar1.Maximum = totalBytes
            Dim st As System.IO.Stream = Myrp.GetResponseStream()
            so = New System.IO.FileStream(saveFile, IO.FileMode.Create)
            Dim totalDownloadedByte As Long = 0
            ' A VB array bound is the upper index, so this buffer holds 1025 bytes.
            Dim by As Byte() = New Byte(1024) {}
            Dim osize As Integer
            osize = st.Read(by, 0, by.Length)
            Do While (osize > 0)
                totalDownloadedByte = osize + totalDownloadedByte
                so.Write(by, 0, osize)
                ' DoEvents lets the form repaint during this synchronous read loop.
                Application.DoEvents()
                ProgressBar1.Value = totalDownloadedByte
                osize = st.Read(by, 0, by.Length)
            Loop
            so.Close()
            st.Close()
            Return True
        Catch ex As Exception
            MsgBox("文件【" & saveFile & "】下载失败，请另选时段更新！", MsgBoxStyle.Information, "友情提示")
            Return False
        Finally
            ' The Finally block also runs after the early Return, so the file and the response are
            ' closed on every path.
            If so IsNot Nothing Then so.Close()
            If Myrp IsNot Nothing Then Myrp.Close()
        End Try
    End Function

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Each tick adds 100, so the thirtieth tick brings myTime to 3000 and triggers the
        ' relaunch.
        myTime = myTime + 100
        Label1.Text = "更新完毕，三秒钟后重新启动软件！"
        If myTime >= 3000 Then
            Timer1.Enabled = False
            Call Process.Start(exeFile)
            End
        End If
    End Sub
End Class
