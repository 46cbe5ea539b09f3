' Runs a query, shows the resulting rows in a modal Customer form, and reports whether the user
' confirmed a choice. Both Execute overloads take the same path and differ only in the ADO.NET
' provider. The result fills a DataSet table named "Table", which is handed to the form along with
' the column number to return. On OK, the form's ReturnValue is kept and exposed through
' FieldValue.
Option Strict On
Option Explicit On 
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class ExpertSearch

    ''' <summary>
    ''' Set only when a dialog ends with OK, so a cancelled search keeps the previous value, and it
    ''' stays Nothing until the first confirmed search.
    ''' </summary>
    Private mFieldValue As String

    Public ReadOnly Property FieldValue() As String
        Get
            Return mFieldValue
        End Get
    End Property


    ''' <summary>
    ''' Fill opens DBConnection if it is closed and leaves it as it found it; a failing query throws
    ''' here, before any form is created.
    ''' </summary>
    Public Function Execute(ByVal SQL As String, ByVal DBConnection As OleDbConnection, ByVal ColumnNumberToRetrive As Integer) As Boolean


        Dim ds As New DataSet
        Dim da As New OleDbDataAdapter(SQL, DBConnection)

        da.Fill(ds, "Table")
        Dim frm As New Customer
        frm.mColNumber = ColumnNumberToRetrive
        frm.SourceData = ds
        ds = Nothing
        da = Nothing
        frm.ShowDialog()
        frm.Dispose()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            mFieldValue = frm.ReturnValue
            Return True
        Else
            Return False
        End If

    End Function

    Public Function Execute(ByVal SQL As String, ByVal DBConnection As SqlConnection, ByVal ColumnNumberToRetrive As Integer) As Boolean


        Dim ds As New DataSet
        Dim da As New SqlDataAdapter(SQL, DBConnection)

        da.Fill(ds, "Table")
        Dim frm As New Customer
        frm.mColNumber = ColumnNumberToRetrive
        frm.SourceData = ds
        ds = Nothing
        da = Nothing
        frm.ShowDialog()
        frm.Dispose()
        If frm.DialogResult = Windows.Forms.DialogResult.OK Then
            mFieldValue = frm.ReturnValue
            Return True
        Else
            Return False
        End If

    End Function


End Class
