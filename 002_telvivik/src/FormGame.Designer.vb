Imports Microsoft.Win32.Registry
Imports System.Data.OleDb
Imports System.Media
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports WMPLib
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormGame
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的

    Private components As System.ComponentModel.IContainer

    '注意: 以下例程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.ButtonStart = New System.Windows.Forms.Button
        Me.ButtonNon = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.TextBox11 = New System.Windows.Forms.TextBox
        Me.LabelXh = New System.Windows.Forms.Label
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.LabelJf = New System.Windows.Forms.Label
        Me.ButtonNew = New System.Windows.Forms.Button
        Me.ButtonNext = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.LabelJb = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.rnuJlzm = New System.Windows.Forms.ToolStripMenuItem
        Me.rnuBjzm = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Panel3.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonStart
        '
        Me.ButtonStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonStart.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonStart.Location = New System.Drawing.Point(320, 1)
        Me.ButtonStart.Name = "ButtonStart"
        Me.ButtonStart.Size = New System.Drawing.Size(40, 22)
        Me.ButtonStart.TabIndex = 2
        Me.ButtonStart.Text = "开始"
        Me.ButtonStart.UseVisualStyleBackColor = False
        '
        'ButtonNon
        '
        Me.ButtonNon.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonNon.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonNon.Enabled = False
        Me.ButtonNon.Location = New System.Drawing.Point(359, 1)
        Me.ButtonNon.Name = "ButtonNon"
        Me.ButtonNon.Size = New System.Drawing.Size(40, 22)
        Me.ButtonNon.TabIndex = 6
        Me.ButtonNon.Text = "指点"
        Me.ToolTip1.SetToolTip(Me.ButtonNon, "指点答案")
        Me.ButtonNon.UseVisualStyleBackColor = False
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.LightSeaGreen
        Me.Panel3.Controls.Add(Me.TextBox11)
        Me.Panel3.Controls.Add(Me.LabelXh)
        Me.Panel3.Controls.Add(Me.ButtonStart)
        Me.Panel3.Controls.Add(Me.CheckBox2)
        Me.Panel3.Controls.Add(Me.LabelJf)
        Me.Panel3.Controls.Add(Me.ButtonNew)
        Me.Panel3.Controls.Add(Me.ButtonNext)
        Me.Panel3.Controls.Add(Me.CheckBox1)
        Me.Panel3.Controls.Add(Me.ButtonNon)
        Me.Panel3.Controls.Add(Me.LabelJb)
        Me.Panel3.Controls.Add(Me.ComboBox1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 549)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1043, 24)
        Me.Panel3.TabIndex = 12
        Me.Panel3.Visible = False
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(505, 1)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(535, 21)
        Me.TextBox11.TabIndex = 19
        '
        'LabelXh
        '
        Me.LabelXh.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.LabelXh.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelXh.Location = New System.Drawing.Point(478, 2)
        Me.LabelXh.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelXh.Name = "LabelXh"
        Me.LabelXh.Size = New System.Drawing.Size(22, 21)
        Me.LabelXh.TabIndex = 18
        Me.LabelXh.Text = "1"
        Me.LabelXh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBox2
        '
        Me.CheckBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox2.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(269, 2)
        Me.CheckBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(50, 20)
        Me.CheckBox2.TabIndex = 16
        Me.CheckBox2.Text = "凹凸"
        Me.ToolTip1.SetToolTip(Me.CheckBox2, "文字凹凸效果")
        Me.CheckBox2.UseVisualStyleBackColor = False
        '
        'LabelJf
        '
        Me.LabelJf.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.LabelJf.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelJf.Location = New System.Drawing.Point(85, 2)
        Me.LabelJf.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelJf.Name = "LabelJf"
        Me.LabelJf.Size = New System.Drawing.Size(70, 20)
        Me.LabelJf.TabIndex = 1
        Me.LabelJf.Text = "积分：10"
        Me.LabelJf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonNew
        '
        Me.ButtonNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonNew.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonNew.Enabled = False
        Me.ButtonNew.Location = New System.Drawing.Point(437, 1)
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.Size = New System.Drawing.Size(40, 22)
        Me.ButtonNew.TabIndex = 9
        Me.ButtonNew.Text = "下组"
        Me.ToolTip1.SetToolTip(Me.ButtonNew, "转下一组")
        Me.ButtonNew.UseVisualStyleBackColor = False
        '
        'ButtonNext
        '
        Me.ButtonNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonNext.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ButtonNext.Enabled = False
        Me.ButtonNext.Location = New System.Drawing.Point(398, 1)
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.Size = New System.Drawing.Size(40, 22)
        Me.ButtonNext.TabIndex = 7
        Me.ButtonNext.Text = "下句"
        Me.ToolTip1.SetToolTip(Me.ButtonNext, "转下一句")
        Me.ButtonNext.UseVisualStyleBackColor = False
        '
        'CheckBox1
        '
        Me.CheckBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckBox1.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(218, 2)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(50, 20)
        Me.CheckBox1.TabIndex = 11
        Me.CheckBox1.Text = "网图"
        Me.ToolTip1.SetToolTip(Me.CheckBox1, "使用网络图片")
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'LabelJb
        '
        Me.LabelJb.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.LabelJb.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelJb.Location = New System.Drawing.Point(2, 2)
        Me.LabelJb.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LabelJb.Name = "LabelJb"
        Me.LabelJb.Size = New System.Drawing.Size(82, 20)
        Me.LabelJb.TabIndex = 0
        Me.LabelJb.Text = "级别：小学生"
        Me.LabelJb.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBox1
        '
        Me.ComboBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ComboBox1.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(156, 3)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(60, 20)
        Me.ComboBox1.TabIndex = 15
        Me.ComboBox1.Text = "任意句"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1043, 549)
        Me.Panel1.TabIndex = 9
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.rnuJlzm, Me.rnuBjzm})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(209, 48)
        '
        'rnuJlzm
        '
        Me.rnuJlzm.Name = "rnuJlzm"
        Me.rnuJlzm.Size = New System.Drawing.Size(208, 22)
        Me.rnuJlzm.Text = "词语接龙文字添加到桌面"
        '
        'rnuBjzm
        '
        Me.rnuBjzm.Enabled = False
        Me.rnuBjzm.Name = "rnuBjzm"
        Me.rnuBjzm.Size = New System.Drawing.Size(208, 22)
        Me.rnuBjzm.Text = "把当前背景图存为桌面"
        '
        'FormGame
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(1043, 573)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.MaximizeBox = False
        Me.Name = "FormGame"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "词句配对"
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ButtonStart As System.Windows.Forms.Button
    Friend WithEvents ButtonNon As System.Windows.Forms.Button
    Friend WithEvents ButtonNext As System.Windows.Forms.Button
    Friend WithEvents ButtonNew As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents rnuJlzm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rnuBjzm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LabelJf As System.Windows.Forms.Label
    Friend WithEvents LabelJb As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelXh As System.Windows.Forms.Label
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox

End Class
