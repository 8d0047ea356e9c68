' STAND-IN for SQL Server Express, which Mono and Linux do not have (no user instance, no .mdf).
' Compiled into 002 (Bodybilding_Talbenor) only, where it takes the place of Mono's
' System.Data.SqlClient. It holds only what Form1 calls and hands the work on to SQLite
' (Mono.Data.Sqlite) on the file that AttachDbFilename names. Integrated Security and User
' Instance have no server to log into here. A database file that does not exist yet is made from
' Database.sql beside the program, as attaching the shipped database file would.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.SqlClient

    Public Class SqlConnection
        Friend ReadOnly Inner As SqliteConnection
        Private ReadOnly _file As String

        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            ' |DataDirectory| is the AppDomain's "DataDirectory" data, else the program's folder.
            Dim dataDirectory As String = TryCast(AppDomain.CurrentDomain.GetData("DataDirectory"), String)
            If String.IsNullOrEmpty(dataDirectory) Then dataDirectory = AppDomain.CurrentDomain.BaseDirectory
            _file = CStr(builder("AttachDbFilename")).Replace("|DataDirectory|", dataDirectory).Replace("\"c, "/"c)
            Inner = New SqliteConnection("Data Source=" & _file)
        End Sub

        Public Sub Open()
            Dim isNew As Boolean = Not IO.File.Exists(_file)
            Inner.Open()
            If isNew Then
                Using create As New SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database.sql")), Inner)
                    create.ExecuteNonQuery()
                End Using
            End If
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub
    End Class

    Public Class SqlCommand
        Public Property Connection As SqlConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New SqlParameterCollection()

        Public Function ExecuteNonQuery() As Integer
            Using command As SqliteCommand = CreateSqliteCommand()
                Return command.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As SqlDataReader
            Using command As SqliteCommand = CreateSqliteCommand(), reader As SqliteDataReader = command.ExecuteReader()
                Return New SqlDataReader(reader.HasRows)
            End Using
        End Function

        Private Function CreateSqliteCommand() As SqliteCommand
            Dim command As New SqliteCommand(CommandText, Connection.Inner)
            For Each parameter As KeyValuePair(Of String, Object) In Parameters.Values
                command.Parameters.AddWithValue(parameter.Key, parameter.Value)
            Next
            Return command
        End Function
    End Class

    Public Class SqlParameterCollection
        Friend ReadOnly Values As New List(Of KeyValuePair(Of String, Object))()

        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Values.Add(New KeyValuePair(Of String, Object)(parameterName, value))
        End Sub

        Public Sub Clear()
            Values.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' The rows are read when the command runs; only whether there were any is kept.
    ''' </summary>
    Public Class SqlDataReader
        Public ReadOnly Property HasRows As Boolean

        Friend Sub New(ByVal hasRows As Boolean)
            Me.HasRows = hasRows
        End Sub

        ''' <summary>
        ''' Nothing stays open to release.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class
End Namespace
