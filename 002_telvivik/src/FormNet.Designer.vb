Partial Class FormNet
    Inherits System.Windows.Forms.Form

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormNet))
        Me.Panel_up = New System.Windows.Forms.Panel
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.Panel_left = New System.Windows.Forms.Panel
        Me.ListBox4 = New System.Windows.Forms.ListBox
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.ComBox = New System.Windows.Forms.ComboBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.LabelFgt = New System.Windows.Forms.Label
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSz = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSz_dmt = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSz_Save = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSz_Bzyx = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuZdqj = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuZdlz = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuZdbfsy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuZmys = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSyxg = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuYswj = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJmwj = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuYswjj = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTqwjm = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUpFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPz = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCqbj = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDele = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSc = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReg = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuText = New System.Windows.Forms.ToolStripTextBox
        Me.LabSeek = New System.Windows.Forms.Label
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ToolTip2 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelJy = New System.Windows.Forms.Label
        Me.LabelFy = New System.Windows.Forms.Label
        Me.LabelZy = New System.Windows.Forms.Label
        Me.LabelSy = New System.Windows.Forms.Label
        Me.LabelZj = New System.Windows.Forms.Label
        Me.LabelGxjg = New System.Windows.Forms.Label
        Me.RadXk = New System.Windows.Forms.RadioButton
        Me.RadYk = New System.Windows.Forms.RadioButton
        Me.LabelWj = New System.Windows.Forms.Label
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.Panel_up.SuspendLayout()
        Me.Panel_left.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel_up
        '
        Me.Panel_up.BackColor = System.Drawing.Color.SteelBlue
        Me.Panel_up.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel_up.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel_up.Controls.Add(Me.RichTextBox1)
        Me.Panel_up.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel_up.Location = New System.Drawing.Point(0, 25)
        Me.Panel_up.Name = "Panel_up"
        Me.Panel_up.Size = New System.Drawing.Size(259, 150)
        Me.Panel_up.TabIndex = 40
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.Black
        Me.RichTextBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RichTextBox1.Font = New System.Drawing.Font("宋体", 10.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.RichTextBox1.ForeColor = System.Drawing.Color.Yellow
        Me.RichTextBox1.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(255, 146)
        Me.RichTextBox1.TabIndex = 55
        Me.RichTextBox1.Text = ""
        '
        'Panel_left
        '
        Me.Panel_left.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(82, Byte), Integer), CType(CType(101, Byte), Integer))
        Me.Panel_left.Controls.Add(Me.ListBox4)
        Me.Panel_left.Controls.Add(Me.TreeView1)
        Me.Panel_left.Controls.Add(Me.ComBox)
        Me.Panel_left.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel_left.Location = New System.Drawing.Point(0, 197)
        Me.Panel_left.Name = "Panel_left"
        Me.Panel_left.Size = New System.Drawing.Size(85, 450)
        Me.Panel_left.TabIndex = 45
        '
        'ListBox4
        '
        Me.ListBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ListBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox4.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.ListBox4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.ListBox4.ForeColor = System.Drawing.Color.Aqua
        Me.ListBox4.FormattingEnabled = True
        Me.ListBox4.ItemHeight = 15
        Me.ListBox4.Items.AddRange(New Object() {"缺省背景", "黑色背景", "----------", "主页", "软件", "帮助", "----------", "百度", "谷歌", "新浪网", "腾讯网", "凤凰网", "淘宝网", "优酷网", "----------", "雄狮战歌", "最后虎啸"})
        Me.ListBox4.Location = New System.Drawing.Point(0, 236)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(85, 194)
        Me.ListBox4.TabIndex = 59
        '
        'TreeView1
        '
        Me.TreeView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TreeView1.ForeColor = System.Drawing.Color.Aqua
        Me.TreeView1.Indent = 15
        Me.TreeView1.LineColor = System.Drawing.Color.White
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(85, 236)
        Me.TreeView1.TabIndex = 30
        '
        'ComBox
        '
        Me.ComBox.BackColor = System.Drawing.Color.Blue
        Me.ComBox.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ComBox.Enabled = False
        Me.ComBox.ForeColor = System.Drawing.Color.Cyan
        Me.ComBox.FormattingEnabled = True
        Me.ComBox.Location = New System.Drawing.Point(0, 430)
        Me.ComBox.Name = "ComBox"
        Me.ComBox.Size = New System.Drawing.Size(85, 20)
        Me.ComBox.TabIndex = 29
        Me.ComBox.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "fy.png")
        Me.ImageList1.Images.SetKeyName(1, "gx.png")
        Me.ImageList1.Images.SetKeyName(2, "jy.png")
        Me.ImageList1.Images.SetKeyName(3, "play.png")
        Me.ImageList1.Images.SetKeyName(4, "stop.png")
        Me.ImageList1.Images.SetKeyName(5, "xk.png")
        Me.ImageList1.Images.SetKeyName(6, "yk.png")
        Me.ImageList1.Images.SetKeyName(7, "yy.png")
        Me.ImageList1.Images.SetKeyName(8, "seek.png")
        Me.ImageList1.Images.SetKeyName(9, "web.png")
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Blue
        Me.ProgressBar1.Location = New System.Drawing.Point(33, 177)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(25, 15)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 54
        Me.ProgressBar1.Visible = False
        '
        'LabelFgt
        '
        Me.LabelFgt.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelFgt.Dock = System.Windows.Forms.DockStyle.Top
        Me.LabelFgt.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.LabelFgt.ForeColor = System.Drawing.Color.White
        Me.LabelFgt.Location = New System.Drawing.Point(0, 175)
        Me.LabelFgt.Name = "LabelFgt"
        Me.LabelFgt.Size = New System.Drawing.Size(259, 22)
        Me.LabelFgt.TabIndex = 42
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuText})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(259, 25)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSz, Me.mnuPz, Me.mnuSc, Me.ToolStripSeparator3, Me.mnuAbout, Me.mnuReg, Me.mnuExit})
        Me.mnuFile.ForeColor = System.Drawing.Color.White
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Padding = New System.Windows.Forms.Padding(0)
        Me.mnuFile.Size = New System.Drawing.Size(36, 21)
        Me.mnuFile.Text = "文件"
        '
        'mnuSz
        '
        Me.mnuSz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSz_dmt, Me.mnuSz_Save, Me.mnuSz_Bzyx, Me.mnuZdqj, Me.mnuZdlz, Me.mnuZdbfsy, Me.mnuZmys, Me.mnuSyxg, Me.mnuYswj, Me.mnuJmwj, Me.mnuYswjj, Me.mnuTqwjm, Me.mnuUpFile})
        Me.mnuSz.Name = "mnuSz"
        Me.mnuSz.Size = New System.Drawing.Size(152, 22)
        Me.mnuSz.Text = "设置"
        '
        'mnuSz_dmt
        '
        Me.mnuSz_dmt.CheckOnClick = True
        Me.mnuSz_dmt.Name = "mnuSz_dmt"
        Me.mnuSz_dmt.Size = New System.Drawing.Size(152, 22)
        Me.mnuSz_dmt.Text = "多媒体模式"
        '
        'mnuSz_Save
        '
        Me.mnuSz_Save.CheckOnClick = True
        Me.mnuSz_Save.Name = "mnuSz_Save"
        Me.mnuSz_Save.Size = New System.Drawing.Size(152, 22)
        Me.mnuSz_Save.Text = "图片自动保存"
        '
        'mnuSz_Bzyx
        '
        Me.mnuSz_Bzyx.CheckOnClick = True
        Me.mnuSz_Bzyx.Name = "mnuSz_Bzyx"
        Me.mnuSz_Bzyx.Size = New System.Drawing.Size(152, 22)
        Me.mnuSz_Bzyx.Text = "找图本站优先"
        '
        'mnuZdqj
        '
        Me.mnuZdqj.CheckOnClick = True
        Me.mnuZdqj.Name = "mnuZdqj"
        Me.mnuZdqj.Size = New System.Drawing.Size(152, 22)
        Me.mnuZdqj.Text = "自动前景"
        '
        'mnuZdlz
        '
        Me.mnuZdlz.CheckOnClick = True
        Me.mnuZdlz.Name = "mnuZdlz"
        Me.mnuZdlz.Size = New System.Drawing.Size(152, 22)
        Me.mnuZdlz.Text = "自动粒子"
        '
        'mnuZdbfsy
        '
        Me.mnuZdbfsy.CheckOnClick = True
        Me.mnuZdbfsy.Name = "mnuZdbfsy"
        Me.mnuZdbfsy.Size = New System.Drawing.Size(152, 22)
        Me.mnuZdbfsy.Text = "自动播放声音"
        '
        'mnuZmys
        '
        Me.mnuZmys.Name = "mnuZmys"
        Me.mnuZmys.Size = New System.Drawing.Size(152, 22)
        Me.mnuZmys.Text = "桌面文字颜色"
        '
        'mnuSyxg
        '
        Me.mnuSyxg.Name = "mnuSyxg"
        Me.mnuSyxg.Size = New System.Drawing.Size(152, 22)
        Me.mnuSyxg.Text = "加密词目字段"
        Me.mnuSyxg.Visible = False
        '
        'mnuYswj
        '
        Me.mnuYswj.Name = "mnuYswj"
        Me.mnuYswj.Size = New System.Drawing.Size(152, 22)
        Me.mnuYswj.Text = "压缩文件"
        Me.mnuYswj.Visible = False
        '
        'mnuJmwj
        '
        Me.mnuJmwj.Name = "mnuJmwj"
        Me.mnuJmwj.Size = New System.Drawing.Size(152, 22)
        Me.mnuJmwj.Text = "加密文件"
        Me.mnuJmwj.Visible = False
        '
        'mnuYswjj
        '
        Me.mnuYswjj.Name = "mnuYswjj"
        Me.mnuYswjj.Size = New System.Drawing.Size(152, 22)
        Me.mnuYswjj.Text = "压缩文件夹"
        Me.mnuYswjj.Visible = False
        '
        'mnuTqwjm
        '
        Me.mnuTqwjm.Name = "mnuTqwjm"
        Me.mnuTqwjm.Size = New System.Drawing.Size(152, 22)
        Me.mnuTqwjm.Text = "提取文件名"
        Me.mnuTqwjm.Visible = False
        '
        'mnuUpFile
        '
        Me.mnuUpFile.Name = "mnuUpFile"
        Me.mnuUpFile.Size = New System.Drawing.Size(152, 22)
        Me.mnuUpFile.Text = "excel处理"
        Me.mnuUpFile.Visible = False
        '
        'mnuPz
        '
        Me.mnuPz.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCqbj, Me.mnuDele})
        Me.mnuPz.Name = "mnuPz"
        Me.mnuPz.Size = New System.Drawing.Size(152, 22)
        Me.mnuPz.Text = "配置"
        '
        'mnuCqbj
        '
        Me.mnuCqbj.Enabled = False
        Me.mnuCqbj.Name = "mnuCqbj"
        Me.mnuCqbj.Size = New System.Drawing.Size(148, 22)
        Me.mnuCqbj.Text = "手工配置媒体"
        '
        'mnuDele
        '
        Me.mnuDele.Enabled = False
        Me.mnuDele.Name = "mnuDele"
        Me.mnuDele.Size = New System.Drawing.Size(148, 22)
        Me.mnuDele.Text = "删除当前配置"
        '
        'mnuSc
        '
        Me.mnuSc.Enabled = False
        Me.mnuSc.Name = "mnuSc"
        Me.mnuSc.Size = New System.Drawing.Size(152, 22)
        Me.mnuSc.Text = "收藏"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(149, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(152, 22)
        Me.mnuAbout.Text = "关于"
        '
        'mnuReg
        '
        Me.mnuReg.Name = "mnuReg"
        Me.mnuReg.Size = New System.Drawing.Size(152, 22)
        Me.mnuReg.Text = "注册"
        Me.mnuReg.Visible = False
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(152, 22)
        Me.mnuExit.Text = "退出"
        '
        'mnuText
        '
        Me.mnuText.AutoSize = False
        Me.mnuText.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuText.Margin = New System.Windows.Forms.Padding(4, 0, 0, 0)
        Me.mnuText.Name = "mnuText"
        Me.mnuText.Size = New System.Drawing.Size(190, 23)
        Me.mnuText.Text = "图片关键词："
        '
        'LabSeek
        '
        Me.LabSeek.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabSeek.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabSeek.ForeColor = System.Drawing.Color.Black
        Me.LabSeek.ImageKey = "seek.png"
        Me.LabSeek.ImageList = Me.ImageList1
        Me.LabSeek.Location = New System.Drawing.Point(237, 2)
        Me.LabSeek.Name = "LabSeek"
        Me.LabSeek.Size = New System.Drawing.Size(22, 22)
        Me.LabSeek.TabIndex = 55
        Me.LabSeek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ToolTip2.SetToolTip(Me.LabSeek, "搜索")
        '
        'DataGridView1
        '
        Me.DataGridView1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.DataGridView1.ColumnHeadersHeight = 4
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(85, 197)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowHeadersWidth = 4
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridView1.RowTemplate.Height = 23
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.DataGridView1.ShowEditingIcon = False
        Me.DataGridView1.Size = New System.Drawing.Size(174, 314)
        Me.DataGridView1.TabIndex = 56
        '
        'LabelJy
        '
        Me.LabelJy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelJy.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelJy.Enabled = False
        Me.LabelJy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelJy.ForeColor = System.Drawing.Color.Aqua
        Me.LabelJy.ImageKey = "jy.png"
        Me.LabelJy.ImageList = Me.ImageList1
        Me.LabelJy.Location = New System.Drawing.Point(236, 176)
        Me.LabelJy.Name = "LabelJy"
        Me.LabelJy.Size = New System.Drawing.Size(20, 20)
        Me.LabelJy.TabIndex = 60
        Me.LabelJy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelJy, "当前近义词")
        '
        'LabelFy
        '
        Me.LabelFy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelFy.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelFy.Enabled = False
        Me.LabelFy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelFy.ForeColor = System.Drawing.Color.Aqua
        Me.LabelFy.ImageKey = "fy.png"
        Me.LabelFy.ImageList = Me.ImageList1
        Me.LabelFy.Location = New System.Drawing.Point(212, 176)
        Me.LabelFy.Name = "LabelFy"
        Me.LabelFy.Size = New System.Drawing.Size(20, 20)
        Me.LabelFy.TabIndex = 59
        Me.LabelFy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelFy, "当前反义词")
        '
        'LabelZy
        '
        Me.LabelZy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelZy.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelZy.Enabled = False
        Me.LabelZy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelZy.ForeColor = System.Drawing.Color.Aqua
        Me.LabelZy.ImageKey = "stop.png"
        Me.LabelZy.ImageList = Me.ImageList1
        Me.LabelZy.Location = New System.Drawing.Point(188, 176)
        Me.LabelZy.Name = "LabelZy"
        Me.LabelZy.Size = New System.Drawing.Size(20, 20)
        Me.LabelZy.TabIndex = 58
        Me.LabelZy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelZy, "停止声音")
        '
        'LabelSy
        '
        Me.LabelSy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelSy.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelSy.Enabled = False
        Me.LabelSy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelSy.ForeColor = System.Drawing.Color.Aqua
        Me.LabelSy.ImageKey = "play.png"
        Me.LabelSy.ImageList = Me.ImageList1
        Me.LabelSy.Location = New System.Drawing.Point(164, 176)
        Me.LabelSy.Name = "LabelSy"
        Me.LabelSy.Size = New System.Drawing.Size(20, 20)
        Me.LabelSy.TabIndex = 57
        Me.LabelSy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelSy, "播放声音")
        '
        'LabelZj
        '
        Me.LabelZj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelZj.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelZj.Enabled = False
        Me.LabelZj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelZj.ForeColor = System.Drawing.Color.Aqua
        Me.LabelZj.ImageKey = "yy.png"
        Me.LabelZj.ImageList = Me.ImageList1
        Me.LabelZj.Location = New System.Drawing.Point(116, 176)
        Me.LabelZj.Name = "LabelZj"
        Me.LabelZj.Size = New System.Drawing.Size(20, 20)
        Me.LabelZj.TabIndex = 55
        Me.LabelZj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelZj, "造句应用")
        '
        'LabelGxjg
        '
        Me.LabelGxjg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelGxjg.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelGxjg.Enabled = False
        Me.LabelGxjg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelGxjg.ForeColor = System.Drawing.Color.Aqua
        Me.LabelGxjg.ImageKey = "gx.png"
        Me.LabelGxjg.ImageList = Me.ImageList1
        Me.LabelGxjg.Location = New System.Drawing.Point(92, 176)
        Me.LabelGxjg.Name = "LabelGxjg"
        Me.LabelGxjg.Size = New System.Drawing.Size(20, 20)
        Me.LabelGxjg.TabIndex = 54
        Me.LabelGxjg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelGxjg, "更新当前库")
        '
        'RadXk
        '
        Me.RadXk.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.RadXk.Enabled = False
        Me.RadXk.ForeColor = System.Drawing.Color.Aqua
        Me.RadXk.ImageKey = "xk.png"
        Me.RadXk.ImageList = Me.ImageList1
        Me.RadXk.Location = New System.Drawing.Point(48, 176)
        Me.RadXk.Name = "RadXk"
        Me.RadXk.Size = New System.Drawing.Size(40, 20)
        Me.RadXk.TabIndex = 10
        Me.ToolTip2.SetToolTip(Me.RadXk, "当前结果库")
        Me.RadXk.UseVisualStyleBackColor = False
        '
        'RadYk
        '
        Me.RadYk.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.RadYk.Checked = True
        Me.RadYk.ForeColor = System.Drawing.Color.Aqua
        Me.RadYk.ImageKey = "yk.png"
        Me.RadYk.ImageList = Me.ImageList1
        Me.RadYk.Location = New System.Drawing.Point(4, 176)
        Me.RadYk.Name = "RadYk"
        Me.RadYk.Size = New System.Drawing.Size(40, 20)
        Me.RadYk.TabIndex = 9
        Me.RadYk.TabStop = True
        Me.ToolTip2.SetToolTip(Me.RadYk, "原始数据库")
        Me.RadYk.UseVisualStyleBackColor = False
        '
        'LabelWj
        '
        Me.LabelWj.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelWj.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.LabelWj.Enabled = False
        Me.LabelWj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.LabelWj.ForeColor = System.Drawing.Color.Aqua
        Me.LabelWj.ImageKey = "web.png"
        Me.LabelWj.ImageList = Me.ImageList1
        Me.LabelWj.Location = New System.Drawing.Point(140, 176)
        Me.LabelWj.Name = "LabelWj"
        Me.LabelWj.Size = New System.Drawing.Size(20, 20)
        Me.LabelWj.TabIndex = 61
        Me.LabelWj.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip2.SetToolTip(Me.LabelWj, "网络解释")
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.WebBrowser1.Location = New System.Drawing.Point(85, 511)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(174, 136)
        Me.WebBrowser1.TabIndex = 51
        '
        'FormNet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(69, Byte), Integer), CType(CType(77, Byte), Integer), CType(CType(94, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(259, 647)
        Me.Controls.Add(Me.LabelWj)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.LabelJy)
        Me.Controls.Add(Me.LabelFy)
        Me.Controls.Add(Me.LabelZy)
        Me.Controls.Add(Me.LabelSy)
        Me.Controls.Add(Me.LabelZj)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.LabSeek)
        Me.Controls.Add(Me.LabelGxjg)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.RadXk)
        Me.Controls.Add(Me.RadYk)
        Me.Controls.Add(Me.Panel_left)
        Me.Controls.Add(Me.LabelFgt)
        Me.Controls.Add(Me.Panel_up)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(275, 1024)
        Me.MinimumSize = New System.Drawing.Size(275, 38)
        Me.Name = "FormNet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "清词丽句"
        Me.Panel_up.ResumeLayout(False)
        Me.Panel_left.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
