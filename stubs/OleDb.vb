' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not implement and the
' Jet engine, which does not exist here. Compiled into telvivik's root namespace, so the program's
' OleDbConnection, OleDbCommand and OleDbDataAdapter find these classes first. They hand on to
' SQLite (Mono.Data.Sqlite): the file named by the connection string's Data Source is a SQLite
' file, the Jet password means nothing, and the Jet functions the queries use that SQLite lacks
' (mid, len, right) are added. "right" is a keyword in SQLite, so calls to it are quoted.
Imports System.Data
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class OleDbConnection
    Friend ReadOnly Inner As SqliteConnection

    Shared Sub New()
        SqliteFunction.RegisterFunction(GetType(JetMid))
        SqliteFunction.RegisterFunction(GetType(JetLen))
        SqliteFunction.RegisterFunction(GetType(JetRight))
    End Sub

    Public Sub New(ByVal connectionString As String)
        Dim file As String = ""
        For Each part As String In connectionString.Split(";"c)
            Dim kv() As String = part.Split(New Char() {"="c}, 2)
            If kv.Length = 2 AndAlso kv(0).Trim().ToLower() = "data source" Then file = kv(1).Trim()
        Next
        Inner = New SqliteConnection("Data Source=" & file.Replace("\"c, "/"c) & ";Version=3")
    End Sub

    Public Sub Open()
        Inner.Open()
    End Sub

    Public Sub Close()
        Inner.Close()
    End Sub

    Friend Shared Function JetSql(ByVal sql As String) As String
        Return Regex.Replace(sql, "\bright\s*\(", """right""(", RegexOptions.IgnoreCase)
    End Function
End Class

Public Class OleDbCommand
    Private ReadOnly Inner As SqliteCommand
    Public ReadOnly Parameters As OleDbParameterCollection

    Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
        Inner = New SqliteCommand(OleDbConnection.JetSql(sql), conn.Inner)
        Parameters = New OleDbParameterCollection(Inner)
    End Sub

    Public Function ExecuteNonQuery() As Integer
        Return Inner.ExecuteNonQuery()
    End Function
End Class

' OLE DB binds "?" by position and ignores the names.
Public Class OleDbParameterCollection
    Private ReadOnly m_Command As SqliteCommand

    Friend Sub New(ByVal cmd As SqliteCommand)
        m_Command = cmd
    End Sub

    Public Function AddWithValue(ByVal name As String, ByVal value As Object) As SqliteParameter
        Dim p As New SqliteParameter()
        p.Value = value
        m_Command.Parameters.Add(p)
        Return p
    End Function
End Class

Public Class OleDbDataAdapter
    Private ReadOnly Inner As SqliteDataAdapter

    Public Sub New(ByVal sql As String, ByVal conn As OleDbConnection)
        Inner = New SqliteDataAdapter(OleDbConnection.JetSql(sql), conn.Inner)
    End Sub

    Public Function Fill(ByVal ds As DataSet, ByVal tableName As String) As Integer
        Return Inner.Fill(ds, tableName)
    End Function
End Class

<SqliteFunction(Name:="mid", Arguments:=3, FuncType:=FunctionType.Scalar)>
Friend Class JetMid
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If IsDBNull(args(0)) Then Return DBNull.Value
        Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
    End Function
End Class

<SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class JetLen
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If IsDBNull(args(0)) Then Return DBNull.Value
        Return Len(CStr(args(0)))
    End Function
End Class

<SqliteFunction(Name:="right", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class JetRight
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If IsDBNull(args(0)) Then Return DBNull.Value
        Return Strings.Right(CStr(args(0)), CInt(args(1)))
    End Function
End Class
