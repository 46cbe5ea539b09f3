Imports System
Imports System.Data
Imports System.Data.OleDb
Public Class FrmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Stays Nothing until Find succeeds.
    ''' </summary>
    Dim cm As CurrencyManager 'needed for moving thru records
    Dim Col1 As DataColumn = New DataColumn
    Dim Col2 As DataColumn = New DataColumn
    Dim Col3 As DataColumn = New DataColumn
    Dim Col4 As DataColumn = New DataColumn
    Dim Col5 As DataColumn = New DataColumn
    Dim Col6 As DataColumn = New DataColumn
    Dim Col7 As DataColumn = New DataColumn


    ''' <summary>
    ''' Leaves the folder with a trailing separator only when the executable file is named after
    ''' ProductName.
    ''' </summary>
    Dim AppPath As String = Replace(Application.ExecutablePath, Application.ProductName & ".exe", "")
    Dim ds As New DataSet() 'declare the dataset that will use in save and retrieval of records
    Dim dbAdaptr As New OleDbDataAdapter()
    'path for data access
    Dim conStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=C:/Quotation.mdb"
    Dim cn As OleDbConnection = New OleDbConnection(conStr) 'the database link
    ''' <summary>
    ''' btnSave and btnEdit declare locals with these names, so only Find and Delete use these
    ''' adapters.
    ''' </summary>
    Dim daTran As OleDbDataAdapter = New OleDbDataAdapter("Select * from QuoteTran", cn) 'get the tranx table information
    Dim daDoc As OleDbDataAdapter = New OleDbDataAdapter("Select * from QuoteDoc", cn) 'get the docs table information

#End Region


    Private Sub FormatGrid()
        'method to build the datagrid

        Col1.DataType = Type.GetType("System.String")
        Col1.ColumnName = "ID"
        Col1.Caption = "ID"
        Col1.ReadOnly = True
        Tbl.Columns.Add(Col1)
        Col2.DataType = Type.GetType("System.String")
        Col2.ColumnName = "Product Description"
        Col2.Caption = "Product Description"
        Col2.ReadOnly = True
        Tbl.Columns.Add(Col2)
        Col3.DataType = Type.GetType("System.Decimal")
        Col3.ColumnName = "Qty"
        Col3.Caption = "Qty"
        Col3.ReadOnly = True
        Tbl.Columns.Add(Col3)
        Col4.DataType = Type.GetType("System.Decimal")
        Col4.ColumnName = "SRP"
        Col4.Caption = "SRP"

        Col4.ReadOnly = True
        Tbl.Columns.Add(Col4)
        Col5.DataType = Type.GetType("System.Decimal")
        Col5.ColumnName = "Total"
        Col5.Caption = "Total Price"
        Col5.ReadOnly = True
        ' Total is computed from the row and never typed in. For Qty 3 and SRP 25.50 it shows
        ' 76.50.
        Col5.Expression = "Qty*SRP"
        Tbl.Columns.Add(Col5)

        Col6.DataType = Type.GetType("System.Int32")
        Col6.ColumnName = "No"
        Col6.AutoIncrement = True
        Col6.Caption = "Count"
        Col6.ReadOnly = True
        Tbl.Columns.Add(Col6)

        DataGrid1.DataSource = Tbl
    End Sub
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        'return to the main form
        Dim frm As Main
        frm = New Main
        frm.Show()
        cn.Close()
        Me.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        'code that open the add item form
        Dim frmAddGrid As Form2
        frmAddGrid = New Form2
        frmAddGrid.Show()
    End Sub

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblTime.Text = Date.Now ' date time in  form
        Dim dtadapter As New OleDbDataAdapter("Select * from QuoteTran", cn)
        Dim dtDoc As New OleDbDataAdapter("Select * from QuoteDoc", cn)



        ' The connection is left open after loading. Fill does not close a connection it did not
        ' open.
        cn.Open()
        Dim stSql2, stSql As String
        Dim daTerms, daNameCustomer As OleDbDataAdapter

        stSql = "select * from payterms"
        stSql2 = "select * from customername"
        daTerms = New OleDbDataAdapter
        daNameCustomer = New OleDbDataAdapter
        daTerms.SelectCommand = New OleDbCommand(stSql, cn)
        daNameCustomer.SelectCommand = New OleDbCommand(stSql2, cn)
        Dim dsTerms, dsCustomer As DataTable
        dsTerms = New DataTable("Payterms")
        dsCustomer = New DataTable("Customername")
        daTerms.Fill(dsTerms)
        daNameCustomer.Fill(dsCustomer)

        With cmbTerms
            .DataSource = dsTerms
            .DisplayMember = "TermsID"
        End With


    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        'code to save records

        'set the dataadapter
        Dim daDoc As New OleDbDataAdapter("select * from Quotedoc", cn)
        Dim daTran As New OleDbDataAdapter("select * from Quotetran", cn)

        Dim drDoc As DataRow
        Dim cDocBuilder As New OleDbCommandBuilder(daDoc)
        Dim drTran As DataRow
        Dim cTranBuilder As New OleDbCommandBuilder(daTran)

        ' Fill brings the primary key into the DataSet along with the existing rows.
        daDoc.MissingSchemaAction = MissingSchemaAction.AddWithKey
        daTran.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' Recomputed before the header row is built, so the stored QuoteTotal matches the current
        ' lines and discounts. Empty discount boxes give Val 0.
        txtgrand.Text = GrandTotal(Val(txtdiscount.Text), Val(txtspldiscount.Text))
        Try

            'fill the dataset from table QuoteDoc or get the table structure
            daDoc.Fill(ds, "QuoteDoc")
            daTran.Fill(ds, "Quotetran")

            'create new row
            drDoc = ds.Tables("QuoteDoc").NewRow()
            'add the value of the row to be insert
            drDoc("Reference") = txtRef.Text
            drDoc("QuoteDate") = dtpQuote.Text
            drDoc("TermsID") = cmbTerms.Text
            drDoc("CustomerID") = txtCustomer.Text
            drDoc("Discount") = txtdiscount.Text
            drDoc("SplDiscount") = txtspldiscount.Text
            drDoc("QuoteTotal") = txtgrand.Text

            'add the row to the dataset
            ds.Tables("QuoteDoc").Rows.Add(drDoc)
            'update the dataset to the file
            daDoc.Update(ds, "QuoteDoc")

            'add lines

            Dim irow As Integer = Tbl.Rows.Count
            Dim y As Integer = 0

            'read the datagrid lines
            Do While irow > 0
                ' Fill used "Quotetran" and this uses "QuoteTran". DataSet table lookup ignores
                ' case only while a single table matches, so no second table differing only in
                ' case may be added.
                drTran = ds.Tables("QuoteTran").NewRow()

                drTran("Reference") = txtRef.Text
                ' Each grid cell maps by position: column 0 to ProductID, 1 to ProductDescription,
                ' 2 to Qty and 4 (Total) to ExtAmount. The SRP column is not stored.
                drTran("ProductID") = DataGrid1(y, 0).ToString
                drTran("ProductDescription") = DataGrid1(y, 1)
                drTran("Qty") = DataGrid1(y, 2)
                drTran("ExtAmount") = DataGrid1(y, 4)
                y = y + 1
                irow = irow - 1
                'add new row to the tran table
                ds.Tables("QuoteTran").Rows.Add(drTran)

                ' Each Update sends only the rows added since the previous Update, so no line is
                ' inserted twice.
                daTran.Update(ds, "QuoteTran")


            Loop

            MsgBox("Record Saved!", MsgBoxStyle.OKOnly, "Saved")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OKOnly, "Error")
        End Try

    End Sub

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        'code to create the table and datagrid
        Try
            ' Closing first lets Open succeed whether or not the connection was left open. Open on
            ' an open connection throws.
            cn.Close()
            Tbl.Rows.Clear()
            Tbl.Columns.Clear()
            cn.Open()
            ' The new quote is not bound to the quotes that Find loaded; a later Find binds the boxes
            ' to a new ds. Mono keeps a removed binding's handlers, which leave emptied tables alone.
            For Each c As Control In New Control() {txtRef, dtpQuote, cmbTerms, txtCustomer, txtdiscount, txtspldiscount, txtgrand}
                c.DataBindings.Clear()
            Next
            ' Clear removes rows only. Tables and relations stay in ds.
            ds.Clear()
            ds = New DataSet()
            txtRef.Text = ""
            dtpQuote.Text = ""
            cmbTerms.Text = ""
            txtCustomer.Text = ""
            Button1.Enabled = True
            txtdiscount.Text = ""
            txtspldiscount.Text = ""
            txtgrand.Text = ""

            FormatGrid()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OKOnly, "Error")
        End Try
    End Sub

    Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        'code to find a record
        Try
            cn.Close()
            cn.Open()
            ds.Clear()
            ' Filled with keys, as btnSave and btnEdit fill, so that their reloads merge into these rows.
            daDoc.MissingSchemaAction = MissingSchemaAction.AddWithKey
            daTran.MissingSchemaAction = MissingSchemaAction.AddWithKey
            daDoc.Fill(ds, "QuoteDoc")
            daTran.Fill(ds, "QuoteTran")

            ' The relation also creates constraints. Reference must be unique in QuoteDoc, and
            ' every QuoteTran Reference must have a matching QuoteDoc row, or this throws.
            ' The relation and the bindings stay in ds from an earlier Find, so they are made once.
            If ds.Relations("DocTran") Is Nothing Then
                ds.Relations.Add("DocTran", ds.Tables("QuoteDoc").Columns("Reference"), ds.Tables("QuoteTran").Columns("Reference"))

                txtRef.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "Reference")
                dtpQuote.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "QuoteDate")
                cmbTerms.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "TermsID")
                txtCustomer.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "CustomerID")
                txtdiscount.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "Discount")
                txtspldiscount.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "SplDiscount")
                txtgrand.DataBindings.Add("Text", ds.Tables("QuoteDoc"), "QuoteTotal")
            End If

            DataGrid1.DataSource = ds.Tables("QuoteDoc")
            ' Binding through the relation makes the grid show only the lines of the QuoteDoc row
            ' at the current position.
            DataGrid1.DataMember = "DocTran"

            ' Taken from the same source as the text box bindings, so changing cm.Position moves
            ' the header fields and the grid lines together.
            cm = Me.BindingContext(ds.Tables("QuoteDoc"))
            ' Find shows the first quote; setting it again lets Mono's grid follow to its lines.
            cm.Position = 0
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OKOnly, "Error")
        End Try
        ' These run even when the Try block failed. cm may then still be Nothing, which the
        ' navigation handlers check for.
        btnFirst.Enabled = True
        btnnext.Enabled = True
        btnprevious.Enabled = True
        btnlast.Enabled = True
    End Sub

    Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
        'moving to record
        If Not cm Is Nothing Then
            If cm.Count <> 0 Then
                cm.Position = 0
            End If
        End If

    End Sub

    Private Sub btnnext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnnext.Click
        'moving to record
        If Not cm Is Nothing Then
            If cm.Count <> 0 Then
                ' Position stays between 0 and Count - 1.
                If cm.Position < cm.Count - 1 Then
                    cm.Position += 1
                End If
            End If
        End If
    End Sub

    Private Sub btnprevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnprevious.Click
        'moving to record
        If Not cm Is Nothing Then
            If cm.Count <> 0 Then
                If cm.Position > 0 Then
                    cm.Position -= 1
                End If
            End If
        End If
    End Sub

    Private Sub btnlast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnlast.Click
        'moving to record
        If Not cm Is Nothing Then
            If cm.Count <> 0 Then
                cm.Position = cm.Count - 1
            End If
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dlg As New ExpertSearch 'open dialog to select customer name
        If dlg.Execute("Select * from CustomerName", cn, 0) Then
            txtCustomer.Text = dlg.FieldValue

        End If
        ' Fill opens and closes a closed connection itself, so later loads still work after this
        ' Close.
        cn.Close()
    End Sub

    Private Sub btnDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDel.Click
        'code to delete the record
        Try
            ' The shown header row is removed through cm, the manager its fields are bound to; the
            ' DocTran relation deletes its lines with it. The header is sent to the database first.
            cm.RemoveAt(cm.Position)
            Dim dDelDoc As New OleDbCommandBuilder(daDoc)
            daDoc.DeleteCommand = dDelDoc.GetDeleteCommand
            daDoc.Update(ds, "QuoteDoc")

            Me.BindingContext(ds, "QuoteTran").EndCurrentEdit()

            Dim dDelTran As New OleDbCommandBuilder(daTran)
            daTran.DeleteCommand = dDelTran.GetDeleteCommand


            daTran.Update(ds, "QuoteTran")
            ' Mono's grid follows to the lines of the quote now shown only when the list is refreshed.
            cm.Refresh()
            MsgBox("Record deleted.", MsgBoxStyle.OKOnly, "Delete")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.OKOnly, "Error")
        End Try


    End Sub

    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        'code to update the record
        Dim daDoc As New OleDbDataAdapter("select * from Quotedoc", cn)
        Dim daTran As New OleDbDataAdapter("select * from Quotetran", cn)

        Dim drDoc As DataRow
        Dim cTranBuilder As New OleDbCommandBuilder(daTran)

        daDoc.MissingSchemaAction = MissingSchemaAction.AddWithKey
        daTran.MissingSchemaAction = MissingSchemaAction.AddWithKey
        ' The reload refreshes only the original values, so edits of the shown quote stay.
        daDoc.FillLoadOption = LoadOption.PreserveChanges
        txtgrand.Text = GrandTotal(Val(txtdiscount.Text), Val(txtspldiscount.Text))
        ' Written into the shown row before the reload pushes the row's values back into the boxes;
        ' Mono's EndCurrentEdit pulls no control values either. The edit that leaving a box leaves
        ' open is ended first too, through the manager the boxes are bound to, so that the reload
        ' keeps it and HasChanges sees it.
        For Each b As Binding In txtgrand.DataBindings
            b.WriteValue()
            b.BindingManagerBase.EndCurrentEdit() 'end the modified edit
        Next
        Try


            'update doc
            daDoc.Fill(ds, "QuoteDoc")
            daTran.Fill(ds, "Quotetran")
            drDoc = ds.Tables("QuoteDoc").NewRow()
            drDoc("Reference") = txtRef.Text
            drDoc("QuoteDate") = dtpQuote.Text
            drDoc("TermsID") = cmbTerms.Text
            drDoc("CustomerID") = txtCustomer.Text
            drDoc("Discount") = txtdiscount.Text
            drDoc("SplDiscount") = txtspldiscount.Text
            drDoc("QuoteTotal") = txtgrand.Text

            If ds.HasChanges() Then 'submit the modified data to the database

                ' The builder must exist before Update so the adapter can generate the UPDATE
                ' command.
                Dim cmdBuilder As OleDbCommandBuilder = New OleDbCommandBuilder(daDoc)
                daDoc.Update(ds, "QuoteDoc")



                MsgBox("Record has been updated successfully.")


                MsgBox("Record Updated!", MsgBoxStyle.OKOnly, "Update")
            Else
                ' Boxes that no Find bound, as after New, change no row, so nothing is written.
                MsgBox("No changes were saved.", MsgBoxStyle.OKOnly, "Update")
            End If
        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.OKOnly, "Error")
            Tbl.Dispose()
        End Try
    End Sub

    Private Sub txtdiscount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtdiscount.TextChanged

    End Sub

    Private Sub txtspldiscount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtspldiscount.TextChanged

    End Sub

    ''' <summary>
    ''' Sums the Total column of every grid line, takes the percentage discount off that sum, then
    ''' subtracts the special discount as a flat amount. For lines of 1000, disc 10 and spldisc 50,
    ''' the result is 1000 - 100 - 50 = 850. When disc is zero or negative, only spldisc comes off,
    ''' giving 950.
    ''' </summary>
    Public Function GrandTotal(ByVal disc As Decimal, ByVal spldisc As Decimal) As Decimal
        Dim Grand As Decimal
        Dim irow As Integer = Me.BindingContext(If(DataGrid1.DataSource, Tbl), DataGrid1.DataMember).Count
        Dim q As Integer = 0
        Dim orig As Decimal = 0

        ' Reads the grid by row index over the lines it shows: Tbl's, or the shown quote's after
        ' Find.
        ' Column 4 is Total because FormatGrid adds ID, Product Description, Qty, SRP, Total in
        ' that order.
        Do While irow > 0
            orig = orig + DataGrid1(q, 4)
            q = q + 1
            irow = irow - 1
        Loop

        If disc > 0 Then
            Grand = Val(orig - (orig * Val(disc / 100)) - Val(spldisc))
        Else
            Grand = Val(orig - Val(spldisc))
        End If


        Return Grand

    End Function


    Private Sub btncompute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btncompute.Click

        txtgrand.Text = GrandTotal(Val(txtdiscount.Text), Val(txtspldiscount.Text))


    End Sub
End Class
