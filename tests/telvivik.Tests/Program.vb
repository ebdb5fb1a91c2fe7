Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 测试都在 build.sh 生成的运行目录 run 的一份副本中进行：程序自己的启动窗体 FormMain
''' 完成启动并显示主窗口 MeNet，之后像用户一样选结点、输入、点击。
''' </summary>
Public Module Program
    Public ReadOnly Top As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
    Private blnStarted As Boolean

    '运行目录的新副本，程序从这里启动
    Public Sub StartProgram()
        If blnStarted Then Exit Sub
        blnStarted = True
        Dim dir As String = Path.Combine(Path.GetTempPath(), "telvivik-test-" & Guid.NewGuid.ToString("N"))
        For Each d As String In {"data", "pic", "image", "tempImg", "desktop"}
            Directory.CreateDirectory(Path.Combine(dir, d))
            If Directory.Exists(Path.Combine(Top, "run", d)) Then
                For Each f As String In Directory.GetFiles(Path.Combine(Top, "run", d))
                    File.Copy(f, Path.Combine(dir, d, Path.GetFileName(f)))
                Next
            End If
        Next
        Directory.SetCurrentDirectory(dir)
        telvivik.DirPath = dir & "\"
        Dim f0 As New telvivik.FormMain
        f0.Show()
        Application.DoEvents()
    End Sub

    '引发控件的 Click，与用户点击相同
    Public Sub Click(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    '选中树上按路径给出的结点，如 "字数\4字"
    Public Sub SelectNode(ByVal fullPath As String)
        Dim nodes As TreeNodeCollection = telvivik.MeNet.TreeView1.Nodes, nd As TreeNode = Nothing
        For Each part As String In fullPath.Split("\"c)
            nd = nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
            nodes = nd.Nodes
        Next
        telvivik.MeNet.TreeView1.SelectedNode = nd
        Application.DoEvents()
    End Sub

    '表格中的全部词目
    Public Function GridWords() As List(Of String)
        Dim l As New List(Of String)
        For Each r As DataGridViewRow In telvivik.MeNet.DataGridView1.Rows
            For Each c As DataGridViewCell In r.Cells
                If CStr(c.Value) <> "" Then l.Add(CStr(c.Value))
            Next
        Next
        Return l
    End Function
End Module
