' Stand-in for System.Data.OleDb, which Mono does not implement, and for SQL Server, which can't be had
' here: each call is handed on to SQLite through Mono.Data.Sqlite. The callers' "OleDb." names bind to
' this namespace ahead of System.Data's.
Namespace OleDb
    Public Class OleDbConnection
        Implements IDisposable

        Friend ReadOnly Connection As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            builder.Remove("Provider")
            Connection = New SqliteConnection(builder.ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Private ReadOnly command As SqliteCommand

        Public ReadOnly Property Parameters As OleDbParameterCollection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            ' T-SQL joins strings with +, SQLite with ||.
            command = New SqliteCommand(sql.Replace(" + ", " || "), connection.Connection)
            Parameters = New OleDbParameterCollection(command.Parameters)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(command.ExecuteReader())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return command.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            command.Dispose()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Private ReadOnly parameters As SqliteParameterCollection

        Friend Sub New(ByVal parameters As SqliteParameterCollection)
            Me.parameters = parameters
        End Sub

        ' OLE DB parameters are positional: each one fills the next ? mark, whatever its name.
        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            parameters.Add(New SqliteParameter With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly reader As SqliteDataReader
        Public ReadOnly HasRows As Boolean

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.reader = reader
            HasRows = reader.HasRows
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return reader(name)
            End Get
        End Property

        Public Function Read() As Boolean
            Return reader.Read()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            reader.Dispose()
        End Sub
    End Class
End Namespace
