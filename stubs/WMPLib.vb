' Stand-in for the Windows Media Player control (WMPLib.WindowsMediaPlayer), which does not exist
' here. It keeps what it is told to play and writes each change to the error stream, so a run shows
' what the player would have played or stopped.
Namespace Global.WMPLib

    Public Class WindowsMediaPlayer
        Private m_URL As String
        Private ReadOnly m_settings As New Settings

        Public Property URL As String
            Get
                Return m_URL
            End Get
            Set(ByVal value As String)
                m_URL = value
                If value = "" Then
                    Console.Error.WriteLine("media player: stopped")
                Else
                    Console.Error.WriteLine("media player: playing " & value)
                End If
            End Set
        End Property

        Public ReadOnly Property settings As Settings
            Get
                Return m_settings
            End Get
        End Property
    End Class

    Public Class Settings
        Public Property playCount As Integer = 1
    End Class

End Namespace
