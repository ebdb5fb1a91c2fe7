' Gives the form one string field, shared by all instances and visible within the assembly, which
' starts as Nothing.
Partial Public Class FormNet
    Inherits System.Windows.Forms.Form

    Friend Shared imgCmFile As String = Nothing

End Class
