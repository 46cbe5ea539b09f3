' Edits product records in the ProductList table of a typed dataset, using text boxes for the
' fields and buttons to move between, reload, add, change and delete rows. Every navigation button
' goes through the form's BindingContext for DsProd1 and ProductList, so they all share one
' current position. daProd1 loads the table from the database and writes changes back to it.
' Errors during writes are caught and shown in a message box.
Imports System.Data.OleDb

Public Class Form4

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub
	Dim cm As CurrencyManager
	Friend DsProd As Quote.dsProd

	Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
		' A fresh Main form is shown first, because closing this form would otherwise leave
		' nothing on screen.
		Dim F As New Main()
		F.Show()
		Me.Close()
	End Sub

	Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
		txtprodID.Text = ""
		txtprodName.Text = ""
		txtprodType.Text = ""
		txtprodDimen.Text = ""
		txtprodPrice.Text = ""
		' Clearing empties every table in the dataset, so the bound navigation has no rows until
		' the Edit button fills it again.
		DsProd1.Clear()
	End Sub

	Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
		Dim sqlCmd As New System.Data.OleDb.OleDbCommandBuilder
		Dim dRow As DataRow
		' This setting only affects later Fill calls on daProd1, which will then also load key
		' information.
		daProd1.MissingSchemaAction = MissingSchemaAction.AddWithKey
		Try
			dRow = DsProd1.Tables("ProductList").NewRow
			dRow("ProductID") = txtprodID.Text
			dRow("ProductDescription") = Me.txtprodName.Text
			dRow("Product Type") = Me.txtprodType.Text
			dRow("Dimensions") = Me.txtprodDimen.Text
			' The text is converted to the column's type on assignment; text that does not convert
			' throws, and the catch below reports "Saving Failed!".
			dRow("Price") = Me.txtprodPrice.Text
			DsProd1.Tables("ProductList").Rows.Add(dRow)
			' Update sends only rows with pending changes, which here is the newly Added row, as
			' inserts.
			Me.daProd1.Update(Me.DsProd1, "ProductList")
			MsgBox("New record saved.")
		Catch exc As Exception
			MsgBox(exc.Message & vbNewLine & "Saving Failed!", , "Error")
		End Try
	End Sub

	Private Sub btnFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFirst.Click
		Me.BindingContext(DsProd1, "ProductList").Position = 0
	End Sub

	Private Sub btnPrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrevious.Click
		' CurrencyManager clamps Position, so pressing Previous on the first row leaves it at
		' index 0.
		Me.BindingContext(DsProd1, "ProductList").Position = Me.BindingContext(DsProd1, "ProductList").Position - 1
	End Sub

	Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
		Me.BindingContext(DsProd1, "ProductList").Position = Me.BindingContext(DsProd1, "ProductList").Position + 1
	End Sub

	Private Sub btnLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLast.Click
		' Count is one past the last index and gets clamped; with 5 rows, Position 5 lands on
		' index 4.
		Me.BindingContext(DsProd1, "ProductList").Position = Me.BindingContext(DsProd1, "ProductList").Count
	End Sub

	Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
		DsProd1.Clear()
		daProd1.Fill(DsProd1, "ProductList")
	End Sub

	Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
		Dim dRow As DataRow
		Try
			Connection.Open()
			dRow = DsProd1.Tables("ProductList").NewRow
			dRow("ProductID") = txtprodID.Text
			dRow("ProductDescription") = Me.txtprodName.Text
			dRow("Product Type") = Me.txtprodType.Text
			dRow("Dimensions") = Me.txtprodDimen.Text
			dRow("Price") = Me.txtprodPrice.Text
			' This commits edits typed into the bound controls to the current row, so HasChanges
			' can see them.
			Me.BindingContext(DsProd1, "ProductList").EndCurrentEdit()
			If DsProd1.HasChanges Then
				' The builder attached to daProd1 generates the update, insert and delete commands
				' from its select command.
				Dim cb As New OleDbCommandBuilder(daProd1)
				daProd1.Update(DsProd1, "ProductList")
			End If
			MsgBox("Record has been updated successfully.")
		Catch exc As Exception
			MsgBox(exc.Message & vbNewLine & "Updating failed!", , "Error")
		End Try
		Connection.Close()

	End Sub

	Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
		Dim dlg As New ExpertSearch 'open dialog to select a product
		If dlg.Execute("Select * from ProductList", Connection, 0) Then
			' The row's index in Rows works as a binding position only while the bound view keeps
			' the table's order.
			Me.BindingContext(DsProd1, "ProductList").Position = DsProd1.ProductList.Rows.IndexOf(DsProd1.ProductList.FindByProductID(dlg.FieldValue))
		End If
	End Sub

	Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
		Try
			' Removing an existing row marks it Deleted rather than dropping it, so Update can
			' send the delete.
			Me.BindingContext(DsProd1, "ProductList").RemoveAt(Me.BindingContext(DsProd1, "ProductList").Position)
			' Without a table name, Update uses the "Table" mapping to ProductList; the delete
			' matches every original column value, so a row changed elsewhere raises a concurrency
			' error, shown below.
			daProd1.Update(DsProd1)
		Catch exc As Exception
			MsgBox(exc.Message & vbNewLine & "Deleting failed!", , "Error")
		End Try
	End Sub

End Class
