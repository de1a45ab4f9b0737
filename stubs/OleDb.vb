' Stand-in for System.Data.OleDb and the Jet provider, which Mono lacks: only the members the
' program calls, handing the work to SQLite (Mono.Data.Sqlite) on the file that "Data Source"
' names. Built off Windows only, where the source types take the place of the framework's.
Imports System.Data.Common
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace System.Data.OleDb
Public Class OleDbConnection
    Friend ReadOnly Connection As SqliteConnection
    Friend ReadOnly Readers As New List(Of DbDataReader)

    Public Sub New(ByVal connectionString As String)
        Dim strFile As String = Regex.Match(connectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase).Groups(1).Value.Trim
        ' Jet lets one connection write while another still holds an unfinished reader: SQLite does
        ' in WAL mode.
        Connection = New SqliteConnection("Data Source=" & strFile.Replace("\", Path.DirectorySeparatorChar) & ";Journal Mode=WAL")
    End Sub

    Public ReadOnly Property State As ConnectionState
        Get
            Return Connection.State
        End Get
    End Property

    Public Sub Open()
        Connection.Open()
    End Sub

    Public Sub Close()
        For Each reader As DbDataReader In Readers
            reader.Close()
        Next
        Readers.Clear()
        Connection.Close()
    End Sub
End Class

Public Class OleDbParameterCollection
    Friend ReadOnly Values As New List(Of Object)

    ' OLE DB binds by position: the name is ignored.
    Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
        Values.Add(value)
    End Sub
End Class

Public Class OleDbCommand
    Private ReadOnly oleConnection As OleDbConnection
    Public Property CommandText As String
    Public ReadOnly Property Parameters As New OleDbParameterCollection

    Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
        CommandText = cmdText
        oleConnection = connection
    End Sub

    Friend Function Prepare() As SqliteCommand
        ' Jet's "SELECT * INTO t FROM s" is SQLite's "CREATE TABLE t AS SELECT * FROM s".
        Dim strSql As String = Regex.Replace(CommandText, "^\s*SELECT\s+\*\s+INTO\s+(\w+)\s+FROM\s+", "CREATE TABLE $1 AS SELECT * FROM ", RegexOptions.IgnoreCase)
        Dim command As New SqliteCommand(strSql, oleConnection.Connection)
        For Each value As Object In Parameters.Values
            command.Parameters.Add(New SqliteParameter With {.Value = value})
        Next
        Return command
    End Function

    ' A statement left unfinished would keep the connection's later writes from being committed.
    Public Function ExecuteNonQuery() As Integer
        Using command As SqliteCommand = Prepare()
            Return command.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteScalar() As Object
        Using command As SqliteCommand = Prepare()
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Function ExecuteReader() As OleDbDataReader
        Dim reader As DbDataReader = Prepare().ExecuteReader()
        oleConnection.Readers.Add(reader)
        Return New OleDbDataReader(reader)
    End Function
End Class

Public Class OleDbDataReader
    Private ReadOnly reader As DbDataReader

    Friend Sub New(ByVal dataReader As DbDataReader)
        reader = dataReader
    End Sub

    Public Function Read() As Boolean
        Return reader.Read()
    End Function

    Public ReadOnly Property HasRows As Boolean
        Get
            Return reader.HasRows
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
        Get
            Return reader.GetValue(ordinal)
        End Get
    End Property
End Class

Public Class OleDbDataAdapter
    Public ReadOnly Property SelectCommand As OleDbCommand

    Public Sub New(ByVal command As OleDbCommand)
        SelectCommand = command
    End Sub

    Public Function Fill(ByVal dataTable As DataTable) As Integer
        Dim intRows As Integer = 0
        Using reader As DbDataReader = SelectCommand.Prepare().ExecuteReader()
            For i As Integer = dataTable.Columns.Count To reader.FieldCount - 1
                dataTable.Columns.Add(reader.GetName(i), GetType(Object))
            Next
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                reader.GetValues(values)
                dataTable.Rows.Add(values)
                intRows += 1
            End While
        End Using
        Return intRows
    End Function
End Class
End Namespace
