' Stand-in for System.Data.OleDb, which Mono does not implement (and Jet is Windows-only): the
' connection hands the work to SQLite through Mono.Data.Sqlite. It opens the file named by Data
' Source in the folder that the QUOTE_DATA_DIR environment variable names (default: the current
' folder), so a run never writes to a drive path. Called members only.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Inherits DbConnection

        Private mConnectionString As String = ""
        Friend ReadOnly Inner As New SqliteConnection()

        Public Sub New()
        End Sub

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Overrides Property ConnectionString() As String
            Get
                Return mConnectionString
            End Get
            Set(ByVal value As String)
                mConnectionString = value
                Inner.ConnectionString = "Data Source=" & IO.Path.Combine(Folder(), DataSource)
            End Set
        End Property

        Private Shared Function Folder() As String
            Dim dir As String = Environment.GetEnvironmentVariable("QUOTE_DATA_DIR")
            If String.IsNullOrEmpty(dir) Then dir = Environment.CurrentDirectory
            Return dir
        End Function

        ' The file name of Data Source, without the drive path before it.
        Public Overrides ReadOnly Property DataSource() As String
            Get
                Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(mConnectionString, "Data Source=([^;]*)", Text.RegularExpressions.RegexOptions.IgnoreCase)
                Return m.Groups(1).Value.Split("\"c, "/"c).Last()
            End Get
        End Property

        Public Overrides ReadOnly Property Database() As String
            Get
                Return DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion() As String
            Get
                Return Inner.ServerVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State() As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Overrides Sub Open()
            Inner.Open()
        End Sub

        Public Overrides Sub Close()
            Inner.Close()
        End Sub

        Public Overrides Sub ChangeDatabase(ByVal databaseName As String)
            Throw New NotSupportedException()
        End Sub

        Protected Overrides Function BeginDbTransaction(ByVal isolationLevel As IsolationLevel) As DbTransaction
            Return Inner.BeginTransaction(isolationLevel)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return New OleDbCommand("", Me)
        End Function

    End Class

End Namespace
