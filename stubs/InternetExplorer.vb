' Stand-in for the browser the program drives by COM automation (ProgID
' "InternetExplorer.Application"), which does not exist here: CreateObject makes this class. It
' writes each address it is told to open to the error stream, the way the browser would show it.
Imports System.Runtime.InteropServices

<ComVisible(True), ProgId("InternetExplorer.Application")>
Public Class InternetExplorerApplication
    Private m_Url As String

    Public Sub Navigate(ByVal url As String)
        m_Url = url
    End Sub

    Public Property Visible As Boolean
        Get
            Return m_Url IsNot Nothing
        End Get
        Set(ByVal value As Boolean)
            If value Then Console.Error.WriteLine("browser: " & m_Url)
        End Set
    End Property
End Class
