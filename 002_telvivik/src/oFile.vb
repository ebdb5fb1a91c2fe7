''' <summary>
''' Splits a full Windows path into folder, base name and extension, and joins them again through
''' FullFileName. The constructor that takes a path fills all three fields, while the empty
''' constructor leaves them for the properties to set.
''' </summary>
Public Class oFile

    Dim m_FileName As String
    Dim m_Path As String
    Dim m_Exten As String

    Public Property FileName As String
        Get
            Return m_FileName
        End Get
        Set(ByVal value As String)
            m_FileName = value
        End Set
    End Property

    Public Property Path As String
        Get
            Return m_Path
        End Get
        Set(ByVal value As String)
            m_Path = value
        End Set
    End Property

    Public Property Exten As String
        Get
            Return m_Exten
        End Get
        Set(ByVal value As String)
            m_Exten = value
        End Set
    End Property

    Public ReadOnly Property FullFileName As String
        Get
            ' Rebuilds the path in the form Path\FileName.Exten.
            Return m_Path & "\" & m_FileName & "." & m_Exten
        End Get
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' For example, C:\a\b.tar.gz gives the extension gz, the base name b.tar and the path C:\a.
    ''' </summary>
    Public Sub New(ByVal thisFullFileName As String)
        Dim arr() As String
        Dim FileExten() As String

        Dim thisFileName As String

        arr = Split(thisFullFileName, "\")
        thisFileName = arr(arr.Length - 1)

        FileExten = Split(thisFileName, ".")
        ' Only the text after the last dot becomes the extension. A name with no dot leaves
        ' m_Exten as Nothing, and the Replace on the next line then changes nothing.
        If UBound(FileExten) > 0 Then m_Exten = FileExten(UBound(FileExten))

        m_FileName = Replace(thisFileName, "." & m_Exten, "")

        ' If the input has no backslash, nothing is removed, so Path holds the whole input.
        m_Path = Replace(thisFullFileName, "\" & thisFileName, "")

    End Sub
End Class
