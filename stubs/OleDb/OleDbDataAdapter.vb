' Stand-in for System.Data.OleDb's data adapter and command builder (see OleDbConnection.vb): the
' framework's DbDataAdapter and DbCommandBuilder do the work over the stand-in's commands, and the
' builder writes Jet's ? placeholders and [bracketed] names, which SQLite reads as they are.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Inherits DbDataAdapter

        Public Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Protected Overrides Sub OnRowUpdating(ByVal value As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, value)
        End Sub

    End Class

    Public Class OleDbCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New()
            QuotePrefix = "["
            QuoteSuffix = "]"
        End Sub

        Public Sub New(ByVal adapter As OleDbDataAdapter)
            Me.New()
            DataAdapter = adapter
        End Sub

        ''' <summary>
        ''' Sets no parameter type, precision or scale here, which OleDbCommandBuilder takes from
        ''' the schema row.
        ''' </summary>
        Protected Overrides Sub ApplyParameterInfo(ByVal parameter As DbParameter, ByVal datarow As DataRow, ByVal statementType As StatementType, ByVal whereClause As Boolean)
        End Sub

        Protected Overrides Function GetParameterName(ByVal parameterOrdinal As Integer) As String
            Return "p" & parameterOrdinal
        End Function

        Protected Overrides Function GetParameterName(ByVal parameterName As String) As String
            Return "@" & parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(ByVal parameterOrdinal As Integer) As String
            Return "?"
        End Function

        Protected Overrides Sub SetRowUpdatingHandler(ByVal adapter As DbDataAdapter)
            Dim a As OleDbDataAdapter = CType(adapter, OleDbDataAdapter)
            If adapter Is DataAdapter Then
                RemoveHandler a.RowUpdating, AddressOf Updating
            Else
                AddHandler a.RowUpdating, AddressOf Updating
            End If
        End Sub

        Private Sub Updating(ByVal sender As Object, ByVal e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub

    End Class

End Namespace
