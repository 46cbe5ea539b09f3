Imports Xunit

<Collection("Forms")>
Public Class QuotationTests
    Implements IDisposable

    Private ReadOnly frm As FrmMain

    Public Sub New()
        NewDatabase()
        frm = Shown(Of FrmMain)()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Close()
        Next
    End Sub

    ' New quote with the issue's two lines, added through Form2.
    Private Sub NewQuote(ByVal ref As String)
        frm.btnNew.PerformClick()
        frm.txtRef.Text = ref
        AddItem("P100", 3)
        AddItem("P200", 2)
        frm.txtdiscount.Text = "10"
        frm.txtspldiscount.Text = "5"
    End Sub

    Private Sub AddItem(ByVal id As String, ByVal qty As Integer)
        frm.btnAdd.PerformClick()
        Dim add As Form2 = Application.OpenForms.OfType(Of Form2).Last()
        add.cmbProd.SelectedValue = id
        add.txtQty.Text = CStr(qty)
        add.btnAdd.PerformClick()
        add.Close()
    End Sub

    <Fact>
    Public Sub OpensWithTimeAndPayTerms()
        Assert.NotEqual("", frm.lblTime.Text)
        Assert.Equal({"COD", "30 DAYS"}, CType(frm.cmbTerms.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("TermsID"))))
    End Sub

    <Fact>
    Public Sub NewClearsTheFieldsAndBuildsTheGrid()
        frm.txtRef.Text = "old"
        frm.btnNew.PerformClick()
        Assert.Equal("", frm.txtRef.Text)
        Assert.True(frm.Button1.Enabled)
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
        Assert.Equal(76.5D, CDec(frm.DataGrid1(0, 4)))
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
        Assert.Equal({2, 1, 2}, rows)
        Assert.Equal("C002", frm.txtCustomer.Text)
        Dialogs(AddressOf frm.Button1.PerformClick, Sub(f) CType(f, Customer).btnCancel.PerformClick())
        Assert.Equal("C002", frm.txtCustomer.Text)
    End Sub

    <Fact>
    Public Sub BadSearchShowsAMessage()
        frm.btnNew.PerformClick()
        Dim seen As List(Of String) = Dialogs(AddressOf frm.Button1.PerformClick, Sub(f)
                                                                                        Dim c As Customer = CType(f, Customer)
                                                                                        c.cmbLookIn.SelectedIndex = 4
                                                                                        c.txtFindWhat.Text = "x y"
                                                                                        c.btnSearch.PerformClick()
                                                                                        c.btnCancel.PerformClick()
                                                                                    End Sub)
        Assert.Single(seen)
    End Sub

    <Fact>
    Public Sub GrandTotalTakesThePercentThenTheSpecialDiscount()
        NewQuote("Q-1")
        frm.btncompute.PerformClick()
        Assert.Equal(81.85D, CDec(frm.txtgrand.Text))
    End Sub

    <Fact>
    Public Sub SaveStoresHeaderAndLinesOnceOnly()
        NewQuote("Q-1")
        Assert.Equal({"Record Saved!"}, Dialogs(AddressOf frm.btnSave.PerformClick))
        Assert.Equal(1, Query("SELECT * FROM QuoteDoc").Rows.Count)
        Assert.Equal(81.85D, CDec(Query("SELECT QuoteTotal FROM QuoteDoc").Rows(0)(0)))
        Assert.Equal(2, Query("SELECT * FROM QuoteTran WHERE Reference = 'Q-1'").Rows.Count)
        Dim again As List(Of String) = Dialogs(AddressOf frm.btnSave.PerformClick)
        Assert.NotEqual("Record Saved!", again.Single())
        Assert.Equal(1, Query("SELECT * FROM QuoteDoc").Rows.Count)
    End Sub

    Private Sub SaveTwoAndFind()
        NewQuote("Q-1")
        Dialogs(AddressOf frm.btnSave.PerformClick)
        frm.btnNew.PerformClick()
        frm.txtRef.Text = "Q-2"
        AddItem("P200", 4)
        frm.txtdiscount.Text = "0"
        frm.txtspldiscount.Text = "0"
        Dialogs(AddressOf frm.btnSave.PerformClick)
        Assert.Empty(Dialogs(AddressOf frm.btnFind.PerformClick))
    End Sub

    Private Function Lines() As Integer
        Return frm.BindingContext(frm.DataGrid1.DataSource, frm.DataGrid1.DataMember).Count
    End Function

    <Fact>
    Public Sub FindMovesHeaderAndLinesTogether()
        SaveTwoAndFind()
        Assert.Equal(("Q-1", 2), (frm.txtRef.Text, Lines()))
        frm.btnlast.PerformClick()
        Assert.Equal(("Q-2", 1), (frm.txtRef.Text, Lines()))
        frm.btnnext.PerformClick()
        Assert.Equal("Q-2", frm.txtRef.Text)
        frm.btnFirst.PerformClick()
        frm.btnprevious.PerformClick()
        Assert.Equal(("Q-1", 2), (frm.txtRef.Text, Lines()))
    End Sub

    <Fact>
    Public Sub UpdateWritesTheShownHeader()
        SaveTwoAndFind()
        frm.btnlast.PerformClick()
        frm.txtdiscount.Text = "20"
        frm.txtdiscount.DataBindings("Text").WriteValue()
        Assert.Equal({"Record has been updated successfully.", "Record Updated!"}, Dialogs(AddressOf frm.btnEdit.PerformClick))
        Assert.Equal(20D, CDec(Query("SELECT Discount FROM QuoteDoc WHERE Reference = 'Q-2'").Rows(0)(0)))
        Assert.Equal(10D, CDec(Query("SELECT Discount FROM QuoteDoc WHERE Reference = 'Q-1'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DeleteRemovesOnlyTheShownQuote()
        SaveTwoAndFind()
        frm.btnlast.PerformClick()
        Dialogs(AddressOf frm.btnDel.PerformClick)
        Assert.Equal({"Q-1"}, Query("SELECT Reference FROM QuoteDoc").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal(2, Query("SELECT * FROM QuoteTran").Rows.Count)
        Assert.Empty(Dialogs(AddressOf frm.btnFind.PerformClick))
        Assert.Equal(("Q-1", 2), (frm.txtRef.Text, Lines()))
    End Sub

End Class
