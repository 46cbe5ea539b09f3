Imports Xunit

<Collection("Forms")>
Public Class ProductsTests
    Implements IDisposable

    Private ReadOnly frm As Form4

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts from its own seeded database
    ''' holding P100 and P200, with Edit already pressed to load that list.
    ''' </summary>
    Public Sub New()
        NewDatabase()
        frm = Shown(Of Form4)()
        frm.btnEdit.PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Close()
    End Sub

    ''' <summary>
    ''' Setting Text alone leaves the bound row unchanged until the box validates; WriteValue pushes
    ''' the text into the data source at once, as leaving the box would.
    ''' </summary>
    Private Sub Edit(ByVal box As TextBox, ByVal text As String)
        box.Text = text
        box.DataBindings("Text").WriteValue()
    End Sub

    <Fact>
    Public Sub FindEditLoadsTheListAndNavigationMovesThroughIt()
        Assert.Equal(("P100", "Steel shelf"), (frm.txtprodID.Text, frm.txtprodName.Text))
        frm.btnLast.PerformClick()
        Assert.Equal("P200", frm.txtprodID.Text)
        frm.btnNext.PerformClick()
        ' Next on the last of the two products stays on P200 instead of wrapping.
        Assert.Equal("P200", frm.txtprodID.Text)
        frm.btnPrevious.PerformClick()
        Assert.Equal("P100", frm.txtprodID.Text)
        frm.btnFirst.PerformClick()
        Assert.Equal("P100", frm.txtprodID.Text)
    End Sub

    <Fact>
    Public Sub NewAndSaveInsertsAProductOnce()
        frm.btnNew.PerformClick()
        frm.txtprodID.Text = "P300"
        frm.txtprodName.Text = "Rack"
        frm.txtprodType.Text = "Shelf"
        frm.txtprodDimen.Text = "3x1"
        frm.txtprodPrice.Text = "40"
        Assert.Equal({"New record saved."}, Dialogs(AddressOf frm.btnSave.PerformClick))
        Assert.Equal(40D, CDec(Query("SELECT Price FROM ProductList WHERE ProductID = 'P300'").Rows(0)(0)))
        ' The second Save reuses ProductID P300 and fails, and the count of 3 (two seeded rows
        ' plus P300) shows nothing more was added.
        Dim again As List(Of String) = Dialogs(AddressOf frm.btnSave.PerformClick)
        Assert.EndsWith("Saving Failed!", again.Single())
        Assert.Equal(3, Query("SELECT * FROM ProductList").Rows.Count)
    End Sub

    <Fact>
    Public Sub UpdateWritesTheShownProduct()
        frm.btnLast.PerformClick()
        ' P200 is last; its price goes from 10 to 12.75 while P100 keeps its seeded 25.50.
        Edit(frm.txtprodPrice, "12.75")
        Assert.Equal({"Record has been updated successfully."}, Dialogs(AddressOf frm.btnUpdate.PerformClick))
        Assert.Equal(12.75D, CDec(Query("SELECT Price FROM ProductList WHERE ProductID = 'P200'").Rows(0)(0)))
        Assert.Equal(25.5D, CDec(Query("SELECT Price FROM ProductList WHERE ProductID = 'P100'").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheShownProduct()
        frm.btnLast.PerformClick()
        frm.btnDelete.PerformClick()
        Assert.Equal({"P100"}, Query("SELECT ProductID FROM ProductList").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' With nothing shown after New, Delete says it failed and removes nothing.
        frm.btnNew.PerformClick()
        Assert.EndsWith("Deleting failed!", Dialogs(AddressOf frm.btnDelete.PerformClick).Single())
        Assert.Equal(1, Query("SELECT * FROM ProductList").Rows.Count)
    End Sub

    <Fact>
    Public Sub SearchShowsTheChosenProductAndCancelLeavesIt()
        ' The search dialog is the Customer form; the answer picks the second Look In choice,
        ' finds Bin and confirms, so the products form shows P200.
        Dialogs(AddressOf frm.btnSearch.PerformClick, Sub(f)
                                                          Dim c As Customer = CType(f, Customer)
                                                          c.cmbLookIn.SelectedIndex = 1
                                                          c.txtFindWhat.Text = "Bin"
                                                          c.btnSearch.PerformClick()
                                                          c.btnOK.PerformClick()
                                                      End Sub)
        Assert.Equal(("P200", "Bin", "Box"), (frm.txtprodID.Text, frm.txtprodName.Text, frm.txtprodType.Text))
        ' Cancel closes the dialog without moving off P200.
        Dialogs(AddressOf frm.btnSearch.PerformClick, Sub(f) CType(f, Customer).btnCancel.PerformClick())
        Assert.Equal("P200", frm.txtprodID.Text)
    End Sub

End Class
