' Declares the designer half of a Windows Forms window: its control fields, a Dispose override
' that releases the component container, and the form-wide state fields and event. Every control
' is declared WithEvents, so methods in any part of this partial class can attach to its events
' with Handles clauses. The Shared fields are kept once for the class rather than per form, so
' every open FormNet reads and writes the same values.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormNet
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed if disposing the component
        ' container throws.
        Try
            ' disposing is False when the call comes from finalization, where other managed
            ' objects must not be touched. The Nothing check covers a form whose container was
            ' never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Passing disposing through lets the base Form release its own handles and child
            ' controls in the same mode.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Assigning a new object to any of these WithEvents fields moves its Handles-bound handlers to
    ''' the new object and detaches them from the old one.
    ''' </summary>
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuText As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents Panel_up As System.Windows.Forms.Panel
    Friend WithEvents LabelFgt As System.Windows.Forms.Label
    Friend WithEvents Panel_left As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ComBox As System.Windows.Forms.ComboBox
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents RadXk As System.Windows.Forms.RadioButton
    Friend WithEvents RadYk As System.Windows.Forms.RadioButton
    Friend WithEvents LabelGxjg As System.Windows.Forms.Label
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuReg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabSeek As System.Windows.Forms.Label
    Friend WithEvents LabelZj As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents mnuSz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSz_dmt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSz_Save As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSz_Bzyx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSyxg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYswj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuJmwj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuYswjj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZdqj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZdlz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LabelSy As System.Windows.Forms.Label
    Friend WithEvents LabelZy As System.Windows.Forms.Label
    Friend WithEvents mnuTqwjm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZdbfsy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUpFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPz As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCqbj As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDele As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZmys As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ListBox4 As System.Windows.Forms.ListBox
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents LabelFy As System.Windows.Forms.Label
    Friend WithEvents LabelJy As System.Windows.Forms.Label
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents LabelWj As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim fields are Private, so only code inside FormNet can reach them.
    ''' </summary>
    Dim strKey As String
    Dim alp As Short
    Dim PS As PointF
    ''' <summary>
    ''' Unlike PS, WS is Public, so code outside the form can read or change it.
    ''' </summary>
    Public WS As PointF
    Dim strWmWz As String
    Dim oldWordColor As Color
    ''' <summary>
    ''' Being Friend Shared, one bitmap is held for the whole class and is visible across the
    ''' assembly, not only to one form.
    ''' </summary>
    Friend Shared oldBackImg As Bitmap
    Dim myDownValue As Single

    Dim strGjcDm As String
    Dim blnList1 As Boolean
    Dim blnList2 As Boolean
    Dim blnList3 As Boolean
    Dim blnList4 As Boolean
    ''' <summary>
    ''' Public Shared, so this flag can be read or set without any FormNet instance, and one value
    ''' serves all of them.
    ''' </summary>
    Public Shared blnStart As Boolean

    ''' <summary>
    ''' Listeners attach with AddHandler or a WithEvents variable, and the handler signature is set
    ''' by DownValueChangedEventHandler.
    ''' </summary>
    Public Event DownValueChanged As DownValueChangedEventHandler

End Class
