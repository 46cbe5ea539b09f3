' Stand-in for System.Data.OleDb's command, parameters and types (see OleDbConnection.vb): Jet's
' SQL runs on SQLite as written, with its ? parameters bound in order. Called members only.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        Currency = 6
        VarWChar = 202
    End Enum

    Public Class OleDbCommand
        Inherits DbCommand

        Private ReadOnly mParameters As New OleDbParameterCollection()
        Private mConnection As OleDbConnection

        Public Sub New()
        End Sub

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            CommandText = cmdText
            mConnection = connection
        End Sub

        Public Overrides Property CommandText() As String
        ''' <summary>
        ''' Starts at 0 and is never passed to SQLite, while OleDbCommand starts at 30 seconds.
        ''' </summary>
        Public Overrides Property CommandTimeout() As Integer
        Public Overrides Property CommandType() As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible() As Boolean
        ''' <summary>
        ''' Starts at None in this stub, where OleDbCommand starts at Both.
        ''' </summary>
        Public Overrides Property UpdatedRowSource() As UpdateRowSource
        Protected Overrides Property DbTransaction() As DbTransaction

        Protected Overrides Property DbConnection() As DbConnection
            Get
                Return mConnection
            End Get
            Set(ByVal value As DbConnection)
                mConnection = CType(value, OleDbConnection)
            End Set
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection() As DbParameterCollection
            Get
                Return mParameters
            End Get
        End Property

        ' The same statement for SQLite, each parameter's value in the order of the ? marks.
        Private Function ToSqlite() As SqliteCommand
            Dim cmd As New SqliteCommand(CommandText, mConnection.Inner)
            For Each p As OleDbParameter In mParameters
                ' Only each parameter's Value is bound, and the command's Transaction is not
                ' passed on, so names, types, sizes and directions are ignored and output
                ' parameters get no value back, unlike OleDb.
                cmd.Parameters.Add(New SqliteParameter() With {.Value = If(p.Value, DBNull.Value)})
            Next
            Return cmd
        End Function

        Protected Overrides Function ExecuteDbDataReader(ByVal behavior As CommandBehavior) As DbDataReader
            Return ToSqlite().ExecuteReader(behavior)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Return ToSqlite().ExecuteNonQuery()
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Return ToSqlite().ExecuteScalar()
        End Function

        ''' <summary>
        ''' Prepare and Cancel do nothing in this stub.
        ''' </summary>
        Public Overrides Sub Prepare()
        End Sub

        Public Overrides Sub Cancel()
        End Sub

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New OleDbParameter()
        End Function

    End Class

    Public Class OleDbParameter
        Inherits DbParameter

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal dataType As OleDbType, ByVal size As Integer, ByVal srcColumn As String)
            ParameterName = name
            OleDbType = dataType
            Me.Size = size
            SourceColumn = srcColumn
        End Sub

        Public Sub New(ByVal parameterName As String, ByVal dbType As OleDbType, ByVal size As Integer, ByVal direction As ParameterDirection, ByVal isNullable As Boolean, ByVal precision As Byte, ByVal scale As Byte, ByVal srcColumn As String, ByVal srcVersion As DataRowVersion, ByVal value As Object)
            Me.New(parameterName, dbType, size, srcColumn)
            Me.Direction = direction
            Me.IsNullable = isNullable
            SourceVersion = srcVersion
            Me.Value = value
        End Sub

        Public Property OleDbType() As OleDbType
        ''' <summary>
        ''' Kept apart from OleDbType in this stub, while OleDbParameter changes each when the other
        ''' is set.
        ''' </summary>
        Public Overrides Property DbType() As DbType
        Public Overrides Property Direction() As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable() As Boolean
        Public Overrides Property ParameterName() As String
        Public Overrides Property Size() As Integer
        Public Overrides Property SourceColumn() As String
        Public Overrides Property SourceColumnNullMapping() As Boolean
        Public Overrides Property SourceVersion() As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value() As Object

        Public Overrides Sub ResetDbType()
        End Sub

    End Class

    Public Class OleDbParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly Items As New ArrayList()

        Public Overrides ReadOnly Property Count() As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot() As Object
            Get
                Return Items.SyncRoot
            End Get
        End Property

        ''' <summary>
        ''' No check of null, of the parameter's type or of a parameter already in another
        ''' collection, all of which OleDb rejects.
        ''' </summary>
        Public Overrides Function Add(ByVal value As Object) As Integer
            Return Items.Add(value)
        End Function

        Public Overrides Sub AddRange(ByVal values As Array)
            Items.AddRange(values)
        End Sub

        Public Overrides Function Contains(ByVal value As Object) As Boolean
            Return Items.Contains(value)
        End Function

        Public Overrides Function Contains(ByVal value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            Items.CopyTo(array, index)
        End Sub

        Public Overrides Sub Clear()
            Items.Clear()
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return Items.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(ByVal index As Integer) As DbParameter
            Return CType(Items(index), DbParameter)
        End Function

        Protected Overrides Function GetParameter(ByVal parameterName As String) As DbParameter
            Return GetParameter(IndexOf(parameterName))
        End Function

        Public Overrides Function IndexOf(ByVal value As Object) As Integer
            Return Items.IndexOf(value)
        End Function

        Public Overrides Function IndexOf(ByVal parameterName As String) As Integer
            For i As Integer = 0 To Items.Count - 1
                If CType(Items(i), DbParameter).ParameterName = parameterName Then Return i
            Next
            Return -1
        End Function

        Public Overrides Sub Insert(ByVal index As Integer, ByVal value As Object)
            Items.Insert(index, value)
        End Sub

        Public Overrides Sub Remove(ByVal value As Object)
            Items.Remove(value)
        End Sub

        Public Overrides Sub RemoveAt(ByVal index As Integer)
            Items.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(ByVal parameterName As String)
            Items.RemoveAt(IndexOf(parameterName))
        End Sub

        Protected Overrides Sub SetParameter(ByVal index As Integer, ByVal value As DbParameter)
            Items(index) = value
        End Sub

        Protected Overrides Sub SetParameter(ByVal parameterName As String, ByVal value As DbParameter)
            Items(IndexOf(parameterName)) = value
        End Sub

    End Class

End Namespace
