Imports System.IO
Imports System.Threading

'更新程序在程序目录中运行，下载新的 telvivik 替换旧的，旧的留作 telvivik.bak，再启动新的
Public Class UpdaterTests
    <Fact>
    Public Sub UpdateReplacesTheProgram()
        ' A fresh directory per run, named with a GUID, keeps runs apart and gives the pkill
        ' pattern below a path that only processes started here contain.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "telvivikGx-" & Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' The built updater and its companion files are copied next to a fake program, because the
        ' updater works on the directory it runs in.
        For Each f As String In Directory.GetFiles(Path.Combine(Top, "001_telvivikGx", "src", "bin", "Debug", "net48"))
            File.Copy(f, Path.Combine(dir, Path.GetFileName(f)))
        Next
        ' The placeholder content "old" is what the backup check below expects, proving the
        ' previous program was moved rather than deleted.
        File.WriteAllText(Path.Combine(dir, "telvivik.exe"), "old")
        '上次更新留下的备份由这次替换的程序取代
        File.WriteAllText(Path.Combine(dir, "telvivik.bak"), "older")
        Dim gx As New Process
        gx.StartInfo = New ProcessStartInfo("mono", "telvivikGx.exe") With {.WorkingDirectory = dir, .UseShellExecute = False}
        gx.Start()
        Try
            ' The updater must finish within 60 seconds; the Finally block still kills leftovers
            ' if this wait times out or the assertion fails.
            Assert.True(gx.WaitForExit(60000))
        Finally
            '更新完毕后它启动的新程序在这个目录里找不到数据，不必等它
            Process.Start("pkill", "-f " & dir).WaitForExit()
        End Try
        Assert.Equal("old", File.ReadAllText(Path.Combine(dir, "telvivik.bak")))
        ' The new program must match the stub served under updates.example byte for byte, and the
        ' downloaded telvivik.txt must no longer exist afterwards.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Top, "stubs", "web", "updates.example", "telvivik", "telvivik.txt")), File.ReadAllBytes(Path.Combine(dir, "telvivik.exe")))
        Assert.False(File.Exists(Path.Combine(dir, "telvivik.txt")))
    End Sub
End Class
