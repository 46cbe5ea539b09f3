''' <summary>
''' A lookup dialog that shows the first table of a caller-supplied DataSet in a grid, filters it by
''' one column and returns one cell of the chosen row. The caller sets SourceData and mColNumber
''' before showing the form and reads ReturnValue after OK. The column combo's indexes match the
''' table's column indexes, so search and match-mode handling use the selected index to find the
''' column's type. Filtering swaps the grid's data source to a DataView, and clearing binds the bare
''' table again.
''' </summary>
Friend Class Customer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Set only by a successful OK click, so it stays Nothing if the dialog is cancelled.
    ''' </summary>
    Private mReturnValue As String
    Public ReadOnly Property ReturnValue() As String
        Get
            Return mReturnValue
        End Get
    End Property
    ''' <summary>
    ''' Column index of the value that OK copies into ReturnValue; the caller must set it to a valid
    ''' column.
    ''' </summary>
    Friend mColNumber As Int32

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        '-----------------------------------------------------------------------------
        'Ierakstit izraudzito vertibu teksta rinda
        '-----------------------------------------------------------------------------
        Try
            ' Reads from the grid's current binding, so after a search the row number refers to
            ' the filtered view. A bad row or column raises an exception, which is handled below.
            mReturnValue = ResultsGrid.Item(ResultsGrid.CurrentCell.RowNumber, mColNumber).ToString
        Catch exp As Exception
            MsgBox(exp.Message)
            ' With no row chosen the dialog stays open.
            Me.DialogResult = Windows.Forms.DialogResult.None
        End Try
    End Sub
    ''' <summary>
    ''' Must be assigned before the form loads, since Load and every handler read Tables(0) from it.
    ''' </summary>
    Friend SourceData As DataSet

    Private Sub Customer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '-----------------------------------------------------------------------------
        'Ielaadet formu
        '-----------------------------------------------------------------------------
        '-----------------------------------------------------------------------------
        'Ielaadet datu teikas saskaru ar tbl 
        '-----------------------------------------------------------------------------
        Dim col As DataColumn
        '--------------------------------------------------------
        'Saskaru
        '--------------------------------------------------------
        ResultsGrid.DataSource = SourceData
        ' Binds by the table name "Table", while the combo and searches use Tables(0).
        ResultsGrid.DataMember = "Table"

        ' Columns are added in table order, so SelectedIndex equals the column index.
        For Each col In SourceData.Tables(0).Columns
            Me.cmbLookIn.Items.Add(col.ColumnName)
        Next

        '--------------------------------------------------------
        'Saraksta izveletais pirmais priekshmets
        '--------------------------------------------------------
        Me.cmbLookIn.SelectedIndex = 0
        ' Index 1 is the exact-match case in btnSearch_Click. Setting cmbLookIn first raises
        ' SelectedIndexChanged, which may disable cmbMatch.
        Me.cmbMatch.SelectedIndex = 1
    End Sub

    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        '-----------------------------------------------------------------------------
        'Iegust kolonu sadaliju tips
        '-----------------------------------------------------------------------------
        Dim dv As DataView
        Dim dates As DataView
        Dim numerics As DataView
        Try
            ' Picks the filter syntax from the column's runtime type name.
            If SourceData.Tables(0).Columns(Me.cmbLookIn.SelectedIndex).DataType.ToString = "System.String" Then
                dv = New DataView(SourceData.Tables(0))
                Select Case Me.cmbMatch.SelectedIndex
                    Case 0
                        ' Contains match, e.g. "ab" gives Col LIKE '%ab%'. Doubling quotes turns
                        ' O'Neil into 'O''Neil'.
                        dv.RowFilter = Me.cmbLookIn.Text & " LIKE " & "'" & "%" & Me.txtFindWhat.Text.Replace("'", "''") & "%'"
                    Case 1
                        dv.RowFilter = Me.cmbLookIn.Text & "=" & "'" & Me.txtFindWhat.Text.Replace("'", "''") & "'"
                    Case 2
                        ' Starts-with match, e.g. "ab" gives Col LIKE 'ab%'.
                        dv.RowFilter = Me.cmbLookIn.Text & " LIKE " & "'" & Me.txtFindWhat.Text.Replace("'", "''") & "%'"
                End Select
                '------------------------------------------------------
                'Saskaru ar datu teiku
                '------------------------------------------------------
                ResultsGrid.DataSource = dv
            ElseIf SourceData.Tables(0).Columns(Me.cmbLookIn.SelectedIndex).DataType.ToString = "System.DateTime" Then
                dates = New DataView(SourceData.Tables(0))
                ' Date literals in a RowFilter are wrapped in #. Text that cannot be parsed throws
                ' and is reported by the Catch.
                dates.RowFilter = Me.cmbLookIn.Text & "=" & "#" & Me.txtFindWhat.Text & "#"
                ResultsGrid.DataSource = dates
            Else
                numerics = New DataView(SourceData.Tables(0))
                ' The text goes into the filter unquoted, so non-numeric input raises an error
                ' that is shown in the message box.
                numerics.RowFilter = Me.cmbLookIn.Text & "=" & Me.txtFindWhat.Text
                ResultsGrid.DataSource = numerics
            End If
        Catch exp As Exception
            MsgBox(exp.Message)
        End Try
    End Sub

    Private Sub btnClearSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClearSearch.Click
        ' Drops any filter by binding the unfiltered first table.
        ResultsGrid.DataSource = Me.SourceData.Tables(0)
    End Sub

    Private Sub cmbLookIn_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLookIn.SelectedIndexChanged
        ' Only string columns support LIKE, so other types are fixed to exact match (index 1) and
        ' the combo is locked.
        If SourceData.Tables(0).Columns(Me.cmbLookIn.SelectedIndex).DataType.ToString <> "System.String" Then
            Me.cmbMatch.SelectedIndex = 1
            Me.cmbMatch.Enabled = False
        Else
            Me.cmbMatch.Enabled = True
        End If
    End Sub
End Class
