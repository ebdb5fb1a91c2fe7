''' <summary>
''' 启动窗体：Application.Run 以它开始，它完成启动的各项准备后显示主窗口 MeNet，自身隐藏，
''' 程序随 MeNet 关闭而结束。以“关于清词丽句”等标题新建时，它是显示软件标题行的小窗口。
''' </summary>
Public Class FormMain
    Inherits System.Windows.Forms.Form

    Private ReadOnly LabelTitle As New Label
    ''' <summary>
    ''' True only for the startup instance, so only that one hides when shown; title boxes stay
    ''' visible.
    ''' </summary>
    Private blnMain As Boolean

    Public Sub New()
        Me.Text = "清词丽句"
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ClientSize = New Size(320, 120)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.BackColor = Color.FromArgb(69, 77, 94)
        LabelTitle.Dock = DockStyle.Fill
        LabelTitle.TextAlign = ContentAlignment.MiddleCenter
        LabelTitle.ForeColor = Color.White
        LabelTitle.Font = New Font("宋体", 12)
        Me.Controls.Add(LabelTitle)
    End Sub

    Private Sub FormMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '关于、用户注册、编辑词库、配置上传等窗口只显示标题行
        If Me.Text <> "清词丽句" Then
            LabelTitle.Text = winTitle
            Exit Sub
        End If
        blnMain = True
        Dim cfg As String = DirPath & "data\config.xml"
        NetBbh = GetType(FormMain).Assembly.GetName().Version.ToString(2)
        RegCheck()
        MeNet.Text = winTitle
        MyPlay = New WMPLib.WindowsMediaPlayer
        '网络找图：与手工配置的搜索地址相同，每次翻 20 个结果
        BaiduTpID = "http://image.baidu.com/i?lm=3&tn=baiduimage&ct=201326592&cl=2&word="
        BaiduTpStep = 20
        ReadImgToArray()
        Xml2Tree(DirPath & "data\tree.xml", MeNet.TreeView1)
        ' A menu item is checked only when the title attribute reads exactly "True"; any other
        ' value leaves it unchecked.
        MeNet.mnuSz_Save.Checked = (ReadXml(cfg, "图片自动保存", "title") = "True")
        MeNet.mnuSz_Bzyx.Checked = (ReadXml(cfg, "找图本站优先", "title") = "True")
        MeNet.mnuZdqj.Checked = (ReadXml(cfg, "hzck", "title") = "True")
        MeNet.mnuZdlz.Checked = (ReadXml(cfg, "hfck", "title") = "True")
        MeNet.mnuZdbfsy.Checked = (ReadXml(cfg, "hyzj", "title") = "True")
        MeNet.Show()
        'Mono 装入主窗口时把菜单栏中输入框的宽度排成了 0，输入框里的文字便看不见
        MeNet.mnuText.TextBox.Width = MeNet.mnuText.Width
        ' The multimedia option is applied last, by clicking its menu item, after MeNet is shown
        ' and blnStart is set.
        FormNet.blnStart = True
        If ReadXml(cfg, "是否多媒体", "title") = "True" Then MeNet.mnuSz_dmt.PerformClick()
    End Sub

    Private Sub FormMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        If blnMain Then Me.Hide()
    End Sub
End Class
