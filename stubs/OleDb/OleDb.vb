' Stand-in for the Access engine's OLE DB provider, which does not run off Windows: only what
' carupload.aspx.vb calls, handing the work on to SQLite through Mono.Data.Sqlite. Its classes
' sit in the global namespace, so they take the place of System.Data.OleDb's by their names.

''' <summary>
''' Opens the connection string's Data Source as a SQLite file, made from the .sql script of
''' the same name beside it when the file does not exist yet.
''' </summary>
Public Class OleDbConnection
    Implements IDisposable

    Friend ReadOnly Connection As SqliteConnection
    Friend ReadOnly Commands As New List(Of SqliteCommand)
    Private ReadOnly _file As String

    Public Sub New(ByVal connectionString As String)
        Const DataDirectory As String = "|DataDirectory|"
        Dim builder As New DbConnectionStringBuilder With {.ConnectionString = connectionString}
        _file = CStr(builder("Data Source"))
        If _file.StartsWith(DataDirectory, StringComparison.OrdinalIgnoreCase) Then
            _file = Path.Combine(CStr(AppDomain.CurrentDomain.GetData("DataDirectory")), _file.Substring(DataDirectory.Length))
        End If
        Connection = New SqliteConnection("Data Source=" & _file)
    End Sub

    Public Sub Open()
        Dim created = Not File.Exists(_file)
        Connection.Open()
        If created Then
            Using schema As New SqliteCommand(File.ReadAllText(Path.ChangeExtension(_file, ".sql")), Connection)
                schema.ExecuteNonQuery()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Ends the commands made on the connection, as OLE DB does, since SQLite keeps the file
    ''' open while any of them is left.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each command As SqliteCommand In Commands
            command.Dispose()
        Next
        Connection.Dispose()
    End Sub
End Class

Public Class OleDbCommand
    Private ReadOnly _command As SqliteCommand

    Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
        _command = New SqliteCommand(sql, connection.Connection)
        connection.Commands.Add(_command)
    End Sub

    Public Property CommandType As CommandType
        Get
            Return _command.CommandType
        End Get
        Set(ByVal value As CommandType)
            _command.CommandType = value
        End Set
    End Property

    Public ReadOnly Property Parameters As SqliteParameterCollection
        Get
            Return _command.Parameters
        End Get
    End Property

    Public Function ExecuteNonQuery() As Integer
        Return _command.ExecuteNonQuery()
    End Function
End Class
