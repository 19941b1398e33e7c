' Stand-in for the Jet OLE DB provider, which Mono lacks: only the members that the program calls.
' It opens the file that Data Source names as an SQLite database and hands the SQL on to
' Mono.Data.Sqlite. The project builds it only where the build is not on Windows.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Connection As SqliteConnection

        ''' <summary>
        ''' The program joins folder and file with a backslash; it is read as a path separator. A
        ''' missing file makes Open fail, as with Jet, instead of making an empty database.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Dim given As New Common.DbConnectionStringBuilder
            given.ConnectionString = connectionString
            Dim target As New SqliteConnectionStringBuilder
            target.DataSource = CStr(given("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            target.FailIfMissing = True
            Connection = New SqliteConnection(target.ConnectionString)
        End Sub

        Public Sub Open()
            Connection.Open()
        End Sub

        Public Sub Close()
            Connection.Close()
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Connection.State
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Command As SqliteCommand

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Command = New SqliteCommand(commandText, connection.Connection)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Command.ExecuteReader())
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly Reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Public ReadOnly Property FieldCount() As Integer
            Get
                Return Reader.FieldCount
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return Reader(ordinal)
            End Get
        End Property

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Function GetName(ByVal ordinal As Integer) As String
            Return Reader.GetName(ordinal)
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return New SqliteDataAdapter(SelectCommand.Command).Fill(dataSet)
        End Function
    End Class

End Namespace
