Imports System.IO
Imports Microsoft.Win32
Imports System.Reflection
Imports System.Threading
Imports telvivik

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' 程序在一份运行目录（build.sh 生成的 run）的副本中由它自己的 main 启动，运行在自己的界面线程上；
''' 测试像用户一样选结点、输入、点击，都交给界面线程执行，弹出的消息框由 Answer 记下并回答。
''' </summary>
Public Module Program
    ''' <summary>
    ''' Top is five directory levels above the test binaries, where run\ is expected.
    ''' </summary>
    Public ReadOnly Top As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
    Public RunDir As String
    ''' <summary>
    ''' uiThread is set only once, so a non-Nothing value marks the program as started.
    ''' </summary>
    Private uiThread As Thread

    '启动程序，整个测试运行中只启动一次
    Public Sub StartProgram()
        If uiThread IsNot Nothing Then Exit Sub
        '与 telvivik.exe.config 的 connectionManagement 相同
        Net.ServicePointManager.DefaultConnectionLimit = 100
        RunDir = CopyRun()
        ' Relative paths the program opens resolve inside the copy, so tests never change the
        ' shared run directory.
        Directory.SetCurrentDirectory(RunDir)
        uiThread = New Thread(AddressOf Sub_Main.main)
        ' Windows Forms needs an STA thread. IsBackground lets the test host exit without closing
        ' the program's forms.
        uiThread.SetApartmentState(ApartmentState.STA)
        uiThread.IsBackground = True
        uiThread.Start()
        Dim t As Date = Now
        ' FormNet.blnStart is polled every 100 ms for up to 60 s. Idle then drains the messages
        ' the start queued.
        Do Until FormNet.blnStart
            If (Now - t).TotalSeconds > 60 Then Throw New TimeoutException("program did not start")
            Thread.Sleep(100)
        Loop
        Idle()
    End Sub

    '运行目录的副本，各测试在其中读写数据
    Public Function CopyRun() As String
        ' A GUID in "N" form gives each test run its own directory. Only the files directly in the
        ' four folders are copied, not subfolders.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "telvivik-" & Guid.NewGuid.ToString("N"))
        For Each d As String In {"data", "pic", "image", "tempImg"}
            Directory.CreateDirectory(Path.Combine(dir, d))
            For Each f As String In Directory.GetFiles(Path.Combine(Top, "run", d))
                File.Copy(f, Path.Combine(dir, d, Path.GetFileName(f)))
            Next
        Next
        Return dir
    End Function

    '在界面线程上执行
    Public Sub Ui(ByVal action As Action)
        ' Invoke blocks until the action has run on the UI thread, and an exception there comes
        ' back to the caller. Idle then lets follow-up messages run before the next assert.
        MeNet.Invoke(action)
        Idle()
    End Sub

    Public Function Ui(Of T)(ByVal f As Func(Of T)) As T
        ' Invoke returns Object, so the result is cast back to T.
        Dim r As T = CType(MeNet.Invoke(f), T)
        Idle()
        Return r
    End Function

    '等界面线程处理完已排队的消息
    Public Sub Idle()
        ' DoEvents runs inside Invoke, so messages queued so far, such as paints and posted calls,
        ' are handled before the test goes on.
        MeNet.Invoke(New Action(Sub() Application.DoEvents()))
    End Sub

    '用户点击一个控件
    Public Sub Click(ByVal c As Control)
        ' OnClick is protected, so it is invoked by reflection. The Click event fires without
        ' mouse input.
        Ui(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty}))
    End Sub

    '选中树上按路径给出的结点，如 "字数\4字"
    Public Sub SelectNode(ByVal fullPath As String)
        Ui(Sub()
               Dim nodes As TreeNodeCollection = MeNet.TreeView1.Nodes, nd As TreeNode = Nothing
               For Each part As String In fullPath.Split("\"c)
                   ' Each path part must equal a child's Text exactly. First throws if none does,
                   ' and Invoke passes that back.
                   nd = nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
                   nodes = nd.Nodes
               Next
               ' Clearing the selection first makes selecting the already selected node count as a
               ' change again.
               MeNet.TreeView1.SelectedNode = Nothing
               MeNet.TreeView1.SelectedNode = nd
           End Sub)
    End Sub

    '在输入框中输入并搜索
    Public Sub Search(ByVal text As String)
        Ui(Sub() MeNet.mnuText.Text = text)
        Click(MeNet.LabSeek)
    End Sub

    '点击表格中的一个词目
    Public Sub ClickWord(ByVal cm As String)
        Ui(Sub()
               For Each r As DataGridViewRow In MeNet.DataGridView1.Rows
                   For Each c As DataGridViewCell In r.Cells
                       ' The first cell in row order whose value equals cm is made current, and
                       ' the grid's click handler is called with its column and row. Exit Sub
                       ' leaves only the lambda.
                       If CStr(c.Value) = cm Then
                           MeNet.DataGridView1.CurrentCell = c
                           FormNet.DataGridView1_CellContentClick(MeNet.DataGridView1, New DataGridViewCellEventArgs(c.ColumnIndex, c.RowIndex))
                           Exit Sub
                       End If
                   Next
               Next
               Throw New ArgumentException(cm & " is not in the grid")
           End Sub)
    End Sub

    '表格中的全部词目
    Public Function GridWords() As List(Of String)
        Return Ui(Function()
                      Dim l As New List(Of String)
                      For Each r As DataGridViewRow In MeNet.DataGridView1.Rows
                          For Each c As DataGridViewCell In r.Cells
                              ' Words come in row-major order with empty cells skipped, and the
                              ' exact-order asserts depend on that.
                              If CStr(c.Value) <> "" Then l.Add(CStr(c.Value))
                          Next
                      Next
                      Return l
                  End Function)
    End Function

    ''' <summary>
    ''' 执行 action，其间弹出的消息框（或类型名含 dialog 的对话框）以 result 回答；返回消息框的文字（没有弹出时为 Nothing）。
    ''' </summary>
    Public Function Answer(ByVal action As Action, Optional ByVal result As DialogResult = DialogResult.OK, Optional ByVal dialog As String = "MessageBox") As String
        Dim text As String = Nothing
        Dim done As Boolean
        ' Ui(action) blocks while a modal box runs its own message loop, so a separate thread
        ' posts a scan every 100 ms. Delegates posted with BeginInvoke run inside that modal loop.
        ' The scan reads the private msgbox_text field, which gives Nothing if absent, and setting
        ' DialogResult closes the box. Posts arriving after done is set return at once.
        Dim watcher As New Thread(Sub()
                                      Do Until done
                                          Thread.Sleep(100)
                                          MeNet.BeginInvoke(New Action(Sub()
                                                                           If done Then Exit Sub
                                                                           For Each f As Form In Application.OpenForms
                                                                               If f.GetType().Name.Contains(dialog) Then
                                                                                   text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f))
                                                                                   f.DialogResult = result
                                                                                   Exit For
                                                                               End If
                                                                           Next
                                                                       End Sub))
                                      Loop
                                  End Sub)
        watcher.IsBackground = True
        watcher.Start()
        Try
            Ui(action)
        Finally
            done = True
        End Try
        Return text
    End Function

    '桌面墙纸加上文字后存成的新图（先删去上次的），即 Wallpaper 去掉扩展名加 "_new.bmp"
    Public Function NewWallpaper() As String
        Dim wall As String = CStr(Registry.CurrentUser.OpenSubKey("Control Panel\Desktop").GetValue("Wallpaper"))
        ' ChangeExtension with Nothing drops the extension, so "/x/a.jpg" gives "/x/a_new.bmp".
        Dim wallNew As String = Path.ChangeExtension(wall, Nothing) & "_new.bmp"
        If File.Exists(wallNew) Then File.Delete(wallNew)
        Return wallNew
    End Function

    '注册表中没有设墙纸（Wallpaper 为空）时执行 action，之后复原；
    '与程序打开同一路径的键（mono 中同一路径共用一个键，程序关闭它后须重新打开）
    Public Sub WithoutWallpaper(ByVal action As Action)
        Const desktop As String = "Control Panel\Desktop\"
        Dim wall As Object = Registry.CurrentUser.OpenSubKey(desktop).GetValue("Wallpaper")
        ' The old value is kept as Object and written back in Finally, even when action throws.
        Registry.CurrentUser.OpenSubKey(desktop, True).SetValue("Wallpaper", "")
        Try
            action()
        Finally
            Dim key As RegistryKey = Registry.CurrentUser.OpenSubKey(desktop, True)
            key.SetValue("Wallpaper", wall)
            key.Close()
        End Try
    End Sub

    '等待条件成立（后台线程完成的工作），最多 seconds 秒
    Public Function WaitFor(ByVal cond As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim t As Date = Now
        ' cond is evaluated on the UI thread each time, 100 ms apart. The result is False once
        ' more than seconds have passed, 20 by default.
        Do Until Ui(cond)
            If (Now - t).TotalSeconds > seconds Then Return False
            Thread.Sleep(100)
        Loop
        Return True
    End Function
End Module
