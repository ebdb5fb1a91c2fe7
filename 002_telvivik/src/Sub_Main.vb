' Holds the program-wide state that the forms share, such as image buffers, move and lock flags,
' downloaded-image lists, the loaded word record and the database table, and provides the startup
' routine main. main allows one running instance, loads the built-in bitmaps and the animated
' cursor file from the working folder, and records the primary screen size. It then checks the
' network and hands control to FormMain. Most fields start empty and are filled by the forms
' later.
Imports System.Net.Sockets

Imports System.IO
Imports System.Data.OleDb
Imports System.Windows

Imports System.Math
Imports System.Drawing.Drawing2D

Imports ICSharpCode.SharpZipLib.Zip

Module Sub_Main
    Public Const MYNET As String = "http://www.vocab-site.example/"

    Public BackImgUrl As String
    Public BackImgUrlChange As String
    ''' <summary>
    ''' Primary screen width and height in pixels, set in main; Int16 holds values up to 32767.
    ''' </summary>
    Public SH As Int16
    Public SW As Int16
    Public BaiduTpStep As Int16
    Public BaiduTpID, BaiduTpArr As String
    Public fx, fy0, fy, fw, fh, bx, by As Int32
    ''' <summary>
    ''' The lock flags start True before any form reads them.
    ''' </summary>
    Public blnTextLock As Boolean = True
    Public blnBackLock As Boolean = True
    Public backMoveWay As String
    Public backImg0, backImg, sjbackImg, pictureTextImg As Bitmap

    ''' <summary>
    ''' A dedicated object instance, so it can serve as a SyncLock target shared across threads.
    ''' </summary>
    Public BackLock As Object = New Object()

    Public foreMoveWay, winTitle As String
    Public foreimg0, foreImg, foreCtrl As Bitmap  '背景图片和舞台控制图片

    Public arrForeImg() As foreStruc

    Public NetBbh, NetSjkBbh, bdBbh As String

    ''' <summary>
    ''' These form instances are built when the module is first used, which is before main runs.
    ''' </summary>
    Public MeNet As New FormNet
    Public MeGame As New FormGame
    Public MeImg As New ImgBrows

    Public DhGb As IntPtr
    Public shrMjNo, Bjdhzs, Qjdhzs As Int32
    Public CxFs, jqm, Hxdm As String

    Public DirPath As String
    Public ABC As String = " A B C D E F G H I J K L M N O P Q R S T U V W X Y Z *"
    Public word As cmjg

    Public arrSzcy() As String
    Public arrSzcySz() As String
    Public arrSeekImgUrl(,) As String


    Public arrDzlb() As String
    Public arrWmWzJj(,) As String

    Public blnforeLock As Boolean = True
    Structure foreStruc
        Dim size As Size
        Dim location1 As Point
        Dim location2 As Point
        Dim frame As Single
        Dim img As Bitmap
    End Structure

    Public blnPartLock As Boolean = True
    Public blnZjLock As Boolean = True

    Public partName As String = Nothing


    '浮动图片结构（动画粒子）
    Public arrPartImg() As partStruc
    Structure partStruc
        Dim x As Single
        Dim y As Single
        Dim vx As Single
        Dim vy As Single
        Dim dltL As Single
        Dim dltR As Single
        Dim img As Bitmap

    End Structure

    '词库数据库
    Public MdbTable As DataTable
    Public MdbRow As DataRow
    Public StrTable As String
    Public MyMm As String = "qcljtvk8"

    ''' <summary>
    ''' Unlike collDownUrl, this collection is not created here and stays Nothing until some code
    ''' assigns it.
    ''' </summary>
    Public collBcfsz As Microsoft.VisualBasic.Collection '保存过的词语
    Public collDownUrl As New Microsoft.VisualBasic.Collection()

    Public blnSeekStart As Boolean
    Public SeekImgRun As Boolean

    Public netLink As Boolean
    Public blnReg As Boolean
    Public backImgWebPath, backImgBdPath As String
    Public foreImgWebPath, foreImgBdPath As String
    Public collCmIdImg As New Microsoft.VisualBasic.Collection()
    Public imgGjcList As New ArrayList
    Public imgPathList As New ArrayList
    Public imgTpList As New ArrayList
    Public imgArea As DrawBuffer

    Public blnDmtms As Boolean

    Public MyPlay As WMPLib.WindowsMediaPlayer
    Public musicFile As String


    Structure DrawBuffer
        Dim bitSave As Bitmap
        Dim grpDraw As Graphics
    End Structure

    Structure cmjg
        Dim ID As Int32
        Dim cm As String
        Dim py As String
        Dim cy As String
        Dim userName As String
        Dim size As Size
        Dim cyheight As Int32
        Dim zj As String
        Dim zjhs As Int16
    End Structure


    ''' <summary>
    ''' Every failing startup check ends the process at once with End, so FormMain never opens.
    ''' </summary>
    Public Sub main()
        ' The process list includes the current process, so a count above one means another copy
        ' is already running.
        If System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName).Length > 1 Then
            MessageBox.Show("不允许重复启动！", "禁止运行", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If
        Dim thisFile As String

        ' ID starts at -1 instead of the default 0 of an Int32 field.
        word.ID = -1

        backImg0 = My.Resources.telvivikFm
        sjbackImg = My.Resources.csfg

        ' DirPath ends with a backslash, so file names can be added directly; it must be set
        ' before the cursor path is built.
        DirPath = System.IO.Directory.GetCurrentDirectory() & "\"
        thisFile = DirPath & "pic\gb0.ani"
        If File.Exists(thisFile) Then
            ' The handle from the cursor file is kept in DhGb; the program stops if the file is
            ' missing.
            DhGb = LoadCursorFromFile(thisFile)
        Else
            MsgBox("动画光标文件[gb0.ani]损坏，请重新安装！", vbInformation, "友情提示")
            End
        End If

        '获得系统的工作区高度和宽度
        SW = Screen.PrimaryScreen.Bounds.Width
        SH = Screen.PrimaryScreen.Bounds.Height


        '<============ 自开始到结束之间的代码将被执行 =============>

        '判断网络
        If My.Computer.Network.IsAvailable Then
            ' If the system reports no network, netLink keeps its default False and the prompt
            ' below appears.
            netLink = NetLinked()
        End If

        If netLink = False Then
            Dim resp As MsgBoxResult
            resp = MsgBox("网络可能不通，将不能显示词意和多媒体效果，是否继续？", MsgBoxStyle.YesNo, "友情提示")
            If resp = MsgBoxResult.No Then
                End
            End If
        End If


        ' Runs the message loop on FormMain and returns only when that form closes.
        Application.Run(FormMain)

    End Sub


End Module
