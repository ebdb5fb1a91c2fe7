''' <summary>
''' Win32 declarations for two jobs: SystemParametersInfo, with SPI_SETDESKWALLPAPER and the update
''' flags, sets the desktop wallpaper, and the gdi32 functions copy bitmaps through a memory device
''' context. The usual order is CreateCompatibleDC, SelectObject of the bitmap, BitBlt with SRCCOPY,
''' then DeleteDC and DeleteObject.
''' </summary>
Module API
    '设置桌面墙纸
    Public Const SPI_SETDESKWALLPAPER As Integer = 20
    Public Const SPIF_UPDATEINIFILE As Integer = &H1
    Public Const SPIF_SENDWININICHANGE As Integer = &H2
    ''' <summary>
    ''' The ANSI alias passes lpvParam through the system code page.
    ''' </summary>
    Public Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer
    '内存位图复制
    Public Enum TernaryRasterOperations As Integer
        SRCCOPY = &HCC0020
    End Enum
    Public Declare Function CreateCompatibleDC Lib "gdi32" (ByVal hdc As IntPtr) As IntPtr
    Public Declare Function SelectObject Lib "gdi32" (ByVal hdc As IntPtr, ByVal hObject As IntPtr) As IntPtr
    Public Declare Function BitBlt Lib "gdi32" (ByVal hdcDest As IntPtr, ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, ByVal nYSrc As Integer, ByVal dwRop As TernaryRasterOperations) As Boolean
    Public Declare Function DeleteDC Lib "gdi32" (ByVal hdc As IntPtr) As Boolean
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As IntPtr) As Boolean
    Public Declare Function SetStretchBltMode Lib "gdi32" (ByVal hdc As IntPtr, ByVal iStretchMode As Integer) As Integer
End Module
