Partial Class Form4
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents txtprodID As System.Windows.Forms.TextBox
	Friend WithEvents txtprodName As System.Windows.Forms.TextBox
	Friend WithEvents txtprodType As System.Windows.Forms.TextBox
	Friend WithEvents btnExit As System.Windows.Forms.Button
	Friend WithEvents txtprodDimen As System.Windows.Forms.TextBox
	Friend WithEvents txtprodPrice As System.Windows.Forms.TextBox
	Friend WithEvents btnDelete As System.Windows.Forms.Button
	Friend WithEvents btnLast As System.Windows.Forms.Button
	Friend WithEvents daProd1 As System.Data.OleDb.OleDbDataAdapter
	Friend WithEvents DsProd1 As Quote.dsProd
	Friend WithEvents OleDbDeleteCommand1 As System.Data.OleDb.OleDbCommand
	Friend WithEvents btnNext As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnSearch As System.Windows.Forms.Button
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents OleDbUpdateCommand1 As System.Data.OleDb.OleDbCommand
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btnPrevious As System.Windows.Forms.Button
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents btnUpdate As System.Windows.Forms.Button
	Friend WithEvents OleDbInsertCommand1 As System.Data.OleDb.OleDbCommand
	Friend WithEvents btnFirst As System.Windows.Forms.Button
	Friend WithEvents Connection As System.Data.OleDb.OleDbConnection
	Friend WithEvents OleDbSelectCommand1 As System.Data.OleDb.OleDbCommand
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnEdit As System.Windows.Forms.Button
	Friend WithEvents btnSave As System.Windows.Forms.Button
	Friend WithEvents btnNew As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label5 = New System.Windows.Forms.Label
		Me.txtprodID = New System.Windows.Forms.TextBox
		Me.txtprodName = New System.Windows.Forms.TextBox
		Me.txtprodType = New System.Windows.Forms.TextBox
		Me.txtprodDimen = New System.Windows.Forms.TextBox
		Me.txtprodPrice = New System.Windows.Forms.TextBox
		Me.btnNew = New System.Windows.Forms.Button
		Me.btnSave = New System.Windows.Forms.Button
		Me.btnEdit = New System.Windows.Forms.Button
		Me.btnUpdate = New System.Windows.Forms.Button
		Me.btnDelete = New System.Windows.Forms.Button
		Me.btnExit = New System.Windows.Forms.Button
		Me.btnFirst = New System.Windows.Forms.Button
		Me.btnPrevious = New System.Windows.Forms.Button
		Me.btnNext = New System.Windows.Forms.Button
		Me.btnLast = New System.Windows.Forms.Button
		Me.btnSearch = New System.Windows.Forms.Button
		Me.daProd1 = New System.Data.OleDb.OleDbDataAdapter
		Me.OleDbDeleteCommand1 = New System.Data.OleDb.OleDbCommand
		Me.Connection = New System.Data.OleDb.OleDbConnection
		Me.OleDbInsertCommand1 = New System.Data.OleDb.OleDbCommand
		Me.OleDbSelectCommand1 = New System.Data.OleDb.OleDbCommand
		Me.OleDbUpdateCommand1 = New System.Data.OleDb.OleDbCommand
		Me.DsProd1 = New Quote.dsProd
		CType(Me.DsProd1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(120, 24)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "ProductID"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(8, 48)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(120, 24)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Product Description"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(8, 80)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(120, 24)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Product Type"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(8, 112)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(120, 24)
		Me.Label4.TabIndex = 3
		Me.Label4.Text = "Product Dimension"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label5
		'
		Me.Label5.Location = New System.Drawing.Point(8, 144)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(120, 24)
		Me.Label5.TabIndex = 4
		Me.Label5.Text = "SRP"
		Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtprodID
		'
		Me.txtprodID.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.DsProd1, "ProductList.ProductID"))
		Me.txtprodID.Location = New System.Drawing.Point(136, 16)
		Me.txtprodID.Name = "txtprodID"
		Me.txtprodID.Size = New System.Drawing.Size(200, 20)
		Me.txtprodID.TabIndex = 5
		Me.txtprodID.Text = ""
		'
		'txtprodName
		'
		Me.txtprodName.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.DsProd1, "ProductList.ProductDescription"))
		Me.txtprodName.Location = New System.Drawing.Point(136, 48)
		Me.txtprodName.Name = "txtprodName"
		Me.txtprodName.Size = New System.Drawing.Size(200, 20)
		Me.txtprodName.TabIndex = 6
		Me.txtprodName.Text = ""
		'
		'txtprodType
		'
		Me.txtprodType.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.DsProd1, "ProductList.Product Type"))
		Me.txtprodType.Location = New System.Drawing.Point(136, 80)
		Me.txtprodType.Name = "txtprodType"
		Me.txtprodType.Size = New System.Drawing.Size(200, 20)
		Me.txtprodType.TabIndex = 7
		Me.txtprodType.Text = ""
		'
		'txtprodDimen
		'
		Me.txtprodDimen.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.DsProd1, "ProductList.Dimensions"))
		Me.txtprodDimen.Location = New System.Drawing.Point(136, 112)
		Me.txtprodDimen.Name = "txtprodDimen"
		Me.txtprodDimen.Size = New System.Drawing.Size(200, 20)
		Me.txtprodDimen.TabIndex = 8
		Me.txtprodDimen.Text = ""
		'
		'txtprodPrice
		'
		Me.txtprodPrice.DataBindings.Add(New System.Windows.Forms.Binding("Text", Me.DsProd1, "ProductList.Price"))
		Me.txtprodPrice.Location = New System.Drawing.Point(136, 144)
		Me.txtprodPrice.Name = "txtprodPrice"
		Me.txtprodPrice.Size = New System.Drawing.Size(200, 20)
		Me.txtprodPrice.TabIndex = 9
		Me.txtprodPrice.Text = ""
		'
		'btnNew
		'
		Me.btnNew.BackColor = System.Drawing.Color.AliceBlue
		Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnNew.Location = New System.Drawing.Point(352, 40)
		Me.btnNew.Name = "btnNew"
		Me.btnNew.Size = New System.Drawing.Size(64, 32)
		Me.btnNew.TabIndex = 10
		Me.btnNew.Text = "New"
		'
		'btnSave
		'
		Me.btnSave.BackColor = System.Drawing.Color.AliceBlue
		Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnSave.Location = New System.Drawing.Point(424, 40)
		Me.btnSave.Name = "btnSave"
		Me.btnSave.Size = New System.Drawing.Size(64, 32)
		Me.btnSave.TabIndex = 11
		Me.btnSave.Text = "Save"
		'
		'btnEdit
		'
		Me.btnEdit.BackColor = System.Drawing.Color.AliceBlue
		Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnEdit.Location = New System.Drawing.Point(352, 80)
		Me.btnEdit.Name = "btnEdit"
		Me.btnEdit.Size = New System.Drawing.Size(64, 32)
		Me.btnEdit.TabIndex = 12
		Me.btnEdit.Text = "Find/Edit"
		'
		'btnUpdate
		'
		Me.btnUpdate.BackColor = System.Drawing.Color.AliceBlue
		Me.btnUpdate.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnUpdate.Location = New System.Drawing.Point(424, 80)
		Me.btnUpdate.Name = "btnUpdate"
		Me.btnUpdate.Size = New System.Drawing.Size(64, 32)
		Me.btnUpdate.TabIndex = 13
		Me.btnUpdate.Text = "Update"
		'
		'btnDelete
		'
		Me.btnDelete.BackColor = System.Drawing.Color.AliceBlue
		Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnDelete.Location = New System.Drawing.Point(352, 120)
		Me.btnDelete.Name = "btnDelete"
		Me.btnDelete.Size = New System.Drawing.Size(64, 32)
		Me.btnDelete.TabIndex = 14
		Me.btnDelete.Text = "Delete"
		'
		'btnExit
		'
		Me.btnExit.BackColor = System.Drawing.Color.AliceBlue
		Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnExit.Location = New System.Drawing.Point(424, 120)
		Me.btnExit.Name = "btnExit"
		Me.btnExit.Size = New System.Drawing.Size(64, 32)
		Me.btnExit.TabIndex = 15
		Me.btnExit.Text = "Close"
		'
		'btnFirst
		'
		Me.btnFirst.BackColor = System.Drawing.Color.AliceBlue
		Me.btnFirst.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnFirst.Location = New System.Drawing.Point(368, 168)
		Me.btnFirst.Name = "btnFirst"
		Me.btnFirst.Size = New System.Drawing.Size(24, 16)
		Me.btnFirst.TabIndex = 16
		Me.btnFirst.Text = "I<"
		'
		'btnPrevious
		'
		Me.btnPrevious.BackColor = System.Drawing.Color.AliceBlue
		Me.btnPrevious.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnPrevious.Location = New System.Drawing.Point(392, 168)
		Me.btnPrevious.Name = "btnPrevious"
		Me.btnPrevious.Size = New System.Drawing.Size(24, 16)
		Me.btnPrevious.TabIndex = 17
		Me.btnPrevious.Text = "<"
		'
		'btnNext
		'
		Me.btnNext.BackColor = System.Drawing.Color.AliceBlue
		Me.btnNext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnNext.Location = New System.Drawing.Point(416, 168)
		Me.btnNext.Name = "btnNext"
		Me.btnNext.Size = New System.Drawing.Size(24, 16)
		Me.btnNext.TabIndex = 18
		Me.btnNext.Text = ">"
		'
		'btnLast
		'
		Me.btnLast.BackColor = System.Drawing.Color.AliceBlue
		Me.btnLast.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnLast.Location = New System.Drawing.Point(440, 168)
		Me.btnLast.Name = "btnLast"
		Me.btnLast.Size = New System.Drawing.Size(24, 16)
		Me.btnLast.TabIndex = 19
		Me.btnLast.Text = ">I"
		'
		'btnSearch
		'
		Me.btnSearch.BackColor = System.Drawing.Color.AliceBlue
		Me.btnSearch.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnSearch.Location = New System.Drawing.Point(336, 16)
		Me.btnSearch.Name = "btnSearch"
		Me.btnSearch.Size = New System.Drawing.Size(24, 16)
		Me.btnSearch.TabIndex = 20
		Me.btnSearch.Text = "..."
		'
		'daProd1
		'
		Me.daProd1.DeleteCommand = Me.OleDbDeleteCommand1
		Me.daProd1.InsertCommand = Me.OleDbInsertCommand1
		Me.daProd1.SelectCommand = Me.OleDbSelectCommand1
		Me.daProd1.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "ProductList", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ProductID", "ProductID"), New System.Data.Common.DataColumnMapping("ProductDescription", "ProductDescription"), New System.Data.Common.DataColumnMapping("Product Type", "Product Type"), New System.Data.Common.DataColumnMapping("Dimensions", "Dimensions"), New System.Data.Common.DataColumnMapping("Price", "Price")})})
		Me.daProd1.UpdateCommand = Me.OleDbUpdateCommand1
		'
		'OleDbDeleteCommand1
		'
		Me.OleDbDeleteCommand1.CommandText = "DELETE FROM ProductList WHERE (ProductID = ?) AND (Dimensions = ? OR ? IS NULL AN" & _
		"D Dimensions IS NULL) AND (Price = ? OR ? IS NULL AND Price IS NULL) AND ([Produ" & _
		"ct Type] = ? OR ? IS NULL AND [Product Type] IS NULL) AND (ProductDescription = " & _
		"? OR ? IS NULL AND ProductDescription IS NULL)"
		Me.OleDbDeleteCommand1.Connection = Me.Connection
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ProductID", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProductID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Dimensions", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Dimensions", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Dimensions1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Dimensions", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Price", System.Data.OleDb.OleDbType.[Currency], 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Price1", System.Data.OleDb.OleDbType.[Currency], 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Product_Type", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Product Type", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Product_Type1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Product Type", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ProductDescription", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProductDescription", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbDeleteCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ProductDescription1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProductDescription", System.Data.DataRowVersion.Original, Nothing))
		'
		'Connection
		'
		Me.Connection.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Data Source=C:\Quotati" & _
		"on.mdb;Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";" & _
		"Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=4" & _
		";Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:G" & _
		"lobal Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create Sys" & _
		"tem Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale o" & _
		"n Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"
		'
		'OleDbInsertCommand1
		'
		Me.OleDbInsertCommand1.CommandText = "INSERT INTO ProductList(Dimensions, Price, [Product Type], ProductDescription, Pr" & _
		"oductID) VALUES (?, ?, ?, ?, ?)"
		Me.OleDbInsertCommand1.Connection = Me.Connection
		Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Dimensions", System.Data.OleDb.OleDbType.VarWChar, 50, "Dimensions"))
		Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Price", System.Data.OleDb.OleDbType.[Currency], 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Current, Nothing))
		Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Product_Type", System.Data.OleDb.OleDbType.VarWChar, 50, "Product Type"))
		Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("ProductDescription", System.Data.OleDb.OleDbType.VarWChar, 50, "ProductDescription"))
		Me.OleDbInsertCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("ProductID", System.Data.OleDb.OleDbType.VarWChar, 50, "ProductID"))
		'
		'OleDbSelectCommand1
		'
		Me.OleDbSelectCommand1.CommandText = "SELECT Dimensions, Price, [Product Type], ProductDescription, ProductID FROM Prod" & _
		"uctList"
		Me.OleDbSelectCommand1.Connection = Me.Connection
		'
		'OleDbUpdateCommand1
		'
		Me.OleDbUpdateCommand1.CommandText = "UPDATE ProductList SET Dimensions = ?, Price = ?, [Product Type] = ?, ProductDesc" & _
		"ription = ?, ProductID = ? WHERE (ProductID = ?) AND (Dimensions = ? OR ? IS NUL" & _
		"L AND Dimensions IS NULL) AND (Price = ? OR ? IS NULL AND Price IS NULL) AND ([P" & _
		"roduct Type] = ? OR ? IS NULL AND [Product Type] IS NULL) AND (ProductDescriptio" & _
		"n = ? OR ? IS NULL AND ProductDescription IS NULL)"
		Me.OleDbUpdateCommand1.Connection = Me.Connection
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Dimensions", System.Data.OleDb.OleDbType.VarWChar, 50, "Dimensions"))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Price", System.Data.OleDb.OleDbType.[Currency], 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Current, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Product_Type", System.Data.OleDb.OleDbType.VarWChar, 50, "Product Type"))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("ProductDescription", System.Data.OleDb.OleDbType.VarWChar, 50, "ProductDescription"))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("ProductID", System.Data.OleDb.OleDbType.VarWChar, 50, "ProductID"))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ProductID", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProductID", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Dimensions", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Dimensions", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Dimensions1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Dimensions", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Price", System.Data.OleDb.OleDbType.[Currency], 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Price1", System.Data.OleDb.OleDbType.[Currency], 0, System.Data.ParameterDirection.Input, False, CType(19, Byte), CType(0, Byte), "Price", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Product_Type", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Product Type", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_Product_Type1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "Product Type", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ProductDescription", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProductDescription", System.Data.DataRowVersion.Original, Nothing))
		Me.OleDbUpdateCommand1.Parameters.Add(New System.Data.OleDb.OleDbParameter("Original_ProductDescription1", System.Data.OleDb.OleDbType.VarWChar, 50, System.Data.ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "ProductDescription", System.Data.DataRowVersion.Original, Nothing))
		'
		'DsProd1
		'
		Me.DsProd1.DataSetName = "dsProd"
		Me.DsProd1.Locale = New System.Globalization.CultureInfo("en-US")
		Me.DsProd1.Namespace = "http://www.tempuri.org/dsProd.xsd"
		'
		'Form4
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.LightSteelBlue
		Me.ClientSize = New System.Drawing.Size(496, 205)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnSearch, Me.btnLast, Me.btnNext, Me.btnPrevious, Me.btnFirst, Me.btnExit, Me.btnDelete, Me.btnUpdate, Me.btnEdit, Me.btnSave, Me.btnNew, Me.txtprodPrice, Me.txtprodDimen, Me.txtprodType, Me.txtprodName, Me.txtprodID, Me.Label5, Me.Label4, Me.Label3, Me.Label2, Me.Label1})
		Me.Name = "Form4"
		Me.Text = "New Product"
		CType(Me.DsProd1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
