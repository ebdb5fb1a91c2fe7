' Partial form class whose constructor builds the designer controls and whose Dispose frees the
' component container before the base form; it also holds menu, text box and button fields plus
' per-instance and shared state for browsing.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ImgBrows
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Sitting in Finally, the base Dispose runs even if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents mnuJs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYhxx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonQx As System.Windows.Forms.Button
    Friend WithEvents ButtonWc As System.Windows.Forms.Button
    Friend WithEvents mnuQjzbj As System.Windows.Forms.ToolStripMenuItem

    Dim ystUrl() As String
    ''' <summary>
    ''' Shared, so one value is seen by every instance of the form.
    ''' </summary>
    Public Shared curSeekUrl As String

    ''' <summary>
    ''' Created with each instance, so the list starts empty rather than Nothing.
    ''' </summary>
    Dim picfilelist As New ArrayList   '当前目录下的图像文件
    Dim blnImgBrowsStart As Boolean   '图像浏览是否已启动
    Private Shared _Itself As ImgBrows
End Class
