Imports Xunit

<Collection("Forms")>
Public Class QuotationTests
    Implements IDisposable

    Private ReadOnly frm As FrmMain

    ''' <summary>
    ''' Each test gets a fresh seeded database and its own shown quotation form.
    ''' </summary>
    Public Sub New()
        NewDatabase()
        frm = Shown(Of FrmMain)()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies OpenForms first because closing a form removes it from that collection
        ' mid-loop; this also closes forms a test opened, such as Form2 windows or the menu that
        ' Exit brings up.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub

    ' New quote with two lines, added through Form2.
    Private Sub NewQuote(ByVal ref As String)
        frm.btnNew.PerformClick()
        frm.txtRef.Text = ref
        AddItem("P100", 3)
        AddItem("P200", 2)
        frm.txtdiscount.Text = "10"
        ' With P100 at 3 × 25.50 = 76.50 and P200 at 2 × 10 = 20, the lines total 96.50 before
        ' these discounts.
        frm.txtspldiscount.Text = "5"
    End Sub

    Private Sub AddItem(ByVal id As String, ByVal qty As Integer)
        frm.btnAdd.PerformClick()
        ' Form2 opens without a modal loop, so it is taken from OpenForms; Last picks the newest
        ' when an earlier hidden Form2 is still open.
        Dim add As Form2 = Application.OpenForms.OfType(Of Form2).Last()
        add.cmbProd.SelectedValue = id
        add.txtQty.Text = CStr(qty)
        add.btnAdd.PerformClick()
        add.Close()
    End Sub

    <Fact>
    Public Sub OpensWithTimeAndPayTerms()
        Assert.NotEqual("", frm.lblTime.Text)
        ' The terms come from the two payterms rows that NewDatabase seeds.
        Assert.Equal({"COD", "30 DAYS"}, CType(frm.cmbTerms.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("TermsID"))))
    End Sub

    <Fact>
    Public Sub NewClearsTheFieldsAndBuildsTheGrid()
        frm.txtRef.Text = "old"
        frm.btnNew.PerformClick()
        Assert.Equal("", frm.txtRef.Text)
        Assert.True(frm.Button1.Enabled)
        ' Tbl is the line table that New builds and binds to DataGrid1.
        Assert.Equal({"ID", "Product Description", "Qty", "SRP", "Total", "No"}, Tbl.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName))
        Assert.Same(Tbl, frm.DataGrid1.DataSource)
    End Sub

    <Fact>
    Public Sub AddItemsShowsTheProductAndAddsALine()
        frm.btnNew.PerformClick()
        frm.btnAdd.PerformClick()
        Dim add As Form2 = Application.OpenForms.OfType(Of Form2).Single()
        add.cmbProd.SelectedValue = "P100"
        Assert.Equal({"Steel shelf", "Shelf", "2x1"}, {add.txtdescription.Text, add.txttype.Text, add.txtdimension.Text})
        Assert.Equal(25.5D, CDec(add.txtSRP.Text))
        add.txtQty.Text = "3"
        add.btnAdd.PerformClick()
        ' Column 4 is Total: 3 × 25.50 = 76.50.
        Assert.Equal(76.5D, CDec(frm.DataGrid1(0, 4)))
        ' Add hides Form2 rather than closing it, which is why the next lookup uses Last.
        Assert.False(add.Visible)
        frm.btnAdd.PerformClick()
        add = Application.OpenForms.OfType(Of Form2).Last()
        add.btnOk.PerformClick()
        Assert.True(add.IsDisposed)
    End Sub

    <Fact>
    Public Sub CustomerLookupFindsAndReturnsTheChosenID()
        frm.btnNew.PerformClick()
        frm.txtCustomer.Text = "none"
        Dim rows As New List(Of Integer)
        Dialogs(AddressOf frm.Button1.PerformClick, Sub(f)
                                                         Dim c As Customer = CType(f, Customer)
                                                         ' Counts the rows in ResultsGrid's current binding,
                                                         ' that is, the customers the dialog is showing.
                                                         Dim shown = Sub() rows.Add(c.BindingContext(c.ResultsGrid.DataSource, c.ResultsGrid.DataMember).Count)
                                                         shown()
                                                         c.cmbLookIn.SelectedIndex = 1
                                                         c.cmbMatch.SelectedIndex = 0
                                                         c.txtFindWhat.Text = "Bolt"
                                                         c.btnSearch.PerformClick()
                                                         shown()
                                                         c.btnClearSearch.PerformClick()
                                                         shown()
                                                         c.btnSearch.PerformClick()
                                                         c.btnOK.PerformClick()
                                                     End Sub)
        ' Both seeded customers at first, only Bolt Ltd after the search, and both again after
        ' Clear Search; the repeated search then leaves C002 for OK to return.
        Assert.Equal({2, 1, 2}, rows)
        Assert.Equal("C002", frm.txtCustomer.Text)
        ' Cancel returns nothing, so the customer box keeps C002.
        Dialogs(AddressOf frm.Button1.PerformClick, Sub(f) CType(f, Customer).btnCancel.PerformClick())
        Assert.Equal("C002", frm.txtCustomer.Text)
    End Sub

    <Fact>
    Public Sub BadSearchShowsAMessage()
        frm.btnNew.PerformClick()
        Dim seen As List(Of String) = Dialogs(AddressOf frm.Button1.PerformClick, Sub(f)
                                                                                        Dim c As Customer = CType(f, Customer)
                                                                                        ' The fifth Look In choice with a two-word value
                                                                                        ' makes the search raise exactly one message box,
                                                                                        ' which Dialogs closes before Cancel runs.
                                                                                        c.cmbLookIn.SelectedIndex = 4
                                                                                        c.txtFindWhat.Text = "x y"
                                                                                        c.btnSearch.PerformClick()
                                                                                        c.btnCancel.PerformClick()
                                                                                    End Sub)
        Assert.Single(seen)
    End Sub

    <Fact>
    Public Sub GrandTotalTakesThePercentThenTheSpecialDiscount()
        frm.btncompute.PerformClick()
        Assert.Equal(0D, CDec(frm.txtgrand.Text))
        NewQuote("Q-1")
        frm.btncompute.PerformClick()
        ' 96.50 less 10 percent is 86.85, and the special discount of 5 is then taken off as an
        ' amount, giving 81.85.
        Assert.Equal(81.85D, CDec(frm.txtgrand.Text))
    End Sub

    <Fact>
    Public Sub SaveStoresHeaderAndLinesOnceOnly()
        NewQuote("Q-1")
        Assert.Equal({"Record Saved!"}, Dialogs(AddressOf frm.btnSave.PerformClick))
        Assert.Equal(1, Query("SELECT * FROM QuoteDoc").Rows.Count)
        ' The stored total matches the 81.85 from compute, and both lines land in QuoteTran under
        ' Q-1.
        Assert.Equal(81.85D, CDec(Query("SELECT QuoteTotal FROM QuoteDoc").Rows(0)(0)))
        Assert.Equal(2, Query("SELECT * FROM QuoteTran WHERE Reference = 'Q-1'").Rows.Count)
        Dim again As List(Of String) = Dialogs(AddressOf frm.btnSave.PerformClick)
        ' Saving the same reference again shows some other message and adds no second header.
        Assert.NotEqual("Record Saved!", again.Single())
        Assert.Equal(1, Query("SELECT * FROM QuoteDoc").Rows.Count)
    End Sub

    ' A quote stored as Save stores it: the header, discounts 10 and 5, and a P100 line a quantity.
    Private Sub Stored(ByVal ref As String, ByVal ParamArray qtys As Integer())
        Execute($"INSERT INTO QuoteDoc VALUES ('{ref}', 'Tuesday, 02 January 2024', 'COD', 'C001', 10, 5, 0)")
        For Each q As Integer In qtys
            ' Each quantity q becomes one P100 line with ExtAmount q × 25.5, so Stored("Q-1", 2,
            ' 1) gives lines of 51 and 25.5.
            Execute($"INSERT INTO QuoteTran (Reference, ProductID, ProductDescription, Qty, ExtAmount) VALUES ('{ref}', 'P100', 'Steel shelf', {q}, {q * 25.5D})")
        Next
    End Sub

    Private Sub Find()
        ' Find must load the stored quotes without raising any message box.
        Assert.Empty(Dialogs(AddressOf frm.btnFind.PerformClick))
    End Sub

    Private Function Lines() As Integer
        ' The count of the grid's current binding is the number of lines shown for the current
        ' header, which shows whether the lines follow the header.
        Return frm.BindingContext(frm.DataGrid1.DataSource, frm.DataGrid1.DataMember).Count
    End Function

    <Fact>
    Public Sub FindMovesHeaderAndLinesTogether()
        Stored("Q-1", 2, 1)
        Stored("Q-2", 4)
        Find()
        Assert.Equal(("Q-1", 2), (frm.txtRef.Text, Lines()))
        ' Moving to Q-2 swaps the grid to its single line; next past the end and previous before
        ' the start both stay put.
        frm.btnlast.PerformClick()
        Assert.Equal(("Q-2", 1), (frm.txtRef.Text, Lines()))
        frm.btnnext.PerformClick()
        Assert.Equal("Q-2", frm.txtRef.Text)
        frm.btnFirst.PerformClick()
        frm.btnprevious.PerformClick()
        Assert.Equal(("Q-1", 2), (frm.txtRef.Text, Lines()))
    End Sub

    <Fact>
    Public Sub GrandTotalAfterFindCountsTheShownLines()
        Stored("Q-1", 2, 1)
        Find()
        frm.btncompute.PerformClick()
        Assert.Equal(63.85D, CDec(frm.txtgrand.Text))
    End Sub

    <Fact>
    Public Sub UpdateWritesTheShownHeaderAndItsNewTotal()
        Stored("Q-1", 2, 1)
        Stored("Q-2", 4)
        Find()
        ' Typed into the quote that Find shows and left, as a user does: the box's own validation.
        frm.txtdiscount.Text = "20"
        ' ValidateChildren commits the typed discount into the bound header row, as leaving the
        ' box would.
        frm.ValidateChildren()
        Assert.Equal({"Record has been updated successfully.", "Record Updated!"}, Dialogs(AddressOf frm.btnEdit.PerformClick))
        ' The new total is 76.5 less 20 percent, 61.2, minus the special discount of 5: 56.2.
        Assert.Equal({20D, 56.2D}, Query("SELECT Discount, QuoteTotal FROM QuoteDoc WHERE Reference = 'Q-1'").Rows(0).ItemArray.Select(Function(v) CDec(v)))
        Assert.Equal(10D, CDec(Query("SELECT Discount FROM QuoteDoc WHERE Reference = 'Q-2'").Rows(0)(0)))
        ' A new quote is no stored row: Update saves nothing and says so.
        NewQuote("Q-9")
        Assert.Equal({"No changes were saved."}, Dialogs(AddressOf frm.btnEdit.PerformClick))
        ' Still only Q-1 and Q-2; Q-9 was never inserted.
        Assert.Equal(2, Query("SELECT * FROM QuoteDoc").Rows.Count)
    End Sub

    <Fact>
    Public Sub NewAfterFindSavesAQuoteOfItsOwnAndTheFormCloses()
        Stored("Q-1", 2, 1)
        Find()
        NewQuote("Q-4")
        Assert.Equal({"Record Saved!"}, Dialogs(AddressOf frm.btnSave.PerformClick))
        Assert.Equal({"Q-1", "Q-4"}, Query("SELECT Reference FROM QuoteDoc ORDER BY Reference").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' Q-1 keeps its two stored lines and Q-4 gets its own two, so New after Find did not reuse
        ' the loaded quote's lines.
        Assert.Equal({2, 2}, Query("SELECT COUNT(*) FROM QuoteTran GROUP BY Reference ORDER BY Reference").Rows.Cast(Of DataRow).Select(Function(r) CInt(r(0))))
        frm.btnExit.PerformClick()
        Application.DoEvents()
        Assert.True(frm.IsDisposed)
        ' Exit disposes the quotation form and leaves exactly one menu open.
        Assert.Single(Application.OpenForms.OfType(Of Main))
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyTheShownQuote()
        ' With no quote found yet, Delete reports something other than success.
        Assert.NotEqual("Record deleted.", Dialogs(AddressOf frm.btnDel.PerformClick).Single())
        Stored("Q-1", 2, 1)
        Stored("Q-2", 4)
        Stored("Q-3", 1, 1, 1)
        Find()
        ' From Q-1, Next shows Q-2, which Delete then removes.
        frm.btnnext.PerformClick()
        Dialogs(AddressOf frm.btnDel.PerformClick)
        Assert.Equal({"Q-1", "Q-3"}, Query("SELECT Reference FROM QuoteDoc ORDER BY Reference").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' Six stored lines less Q-2's one leave five.
        Assert.Equal(5, Query("SELECT * FROM QuoteTran").Rows.Count)
        ' After the delete the form shows Q-3 with its three lines, and a fresh Find starts again
        ' at Q-1.
        Assert.Equal(("Q-3", 3), (frm.txtRef.Text, Lines()))
        Find()
        Assert.Equal(("Q-1", 2), (frm.txtRef.Text, Lines()))
    End Sub

End Class
