Partial Class FrmMain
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
    Friend WithEvents txtRef As System.Windows.Forms.TextBox
    Friend WithEvents cmbTerms As System.Windows.Forms.ComboBox
    Friend WithEvents dtpQuote As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnNew As System.Windows.Forms.Button
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnFirst As System.Windows.Forms.Button
    Friend WithEvents btnprevious As System.Windows.Forms.Button
    Friend WithEvents btnnext As System.Windows.Forms.Button
    Friend WithEvents btnlast As System.Windows.Forms.Button
    Friend WithEvents txtgrand As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents txtCustomer As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents txtdiscount As System.Windows.Forms.TextBox
    Friend WithEvents txtspldiscount As System.Windows.Forms.TextBox
    Friend WithEvents btncompute As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.txtRef = New System.Windows.Forms.TextBox
        Me.cmbTerms = New System.Windows.Forms.ComboBox
        Me.dtpQuote = New System.Windows.Forms.DateTimePicker
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnSave = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.DataGrid1 = New System.Windows.Forms.DataGrid
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnNew = New System.Windows.Forms.Button
        Me.btnEdit = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.btnFirst = New System.Windows.Forms.Button
        Me.btnprevious = New System.Windows.Forms.Button
        Me.btnnext = New System.Windows.Forms.Button
        Me.btnlast = New System.Windows.Forms.Button
        Me.txtgrand = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.txtCustomer = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.txtdiscount = New System.Windows.Forms.TextBox
        Me.txtspldiscount = New System.Windows.Forms.TextBox
        Me.btncompute = New System.Windows.Forms.Button
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtRef
        '
        Me.txtRef.Location = New System.Drawing.Point(112, 8)
        Me.txtRef.Name = "txtRef"
        Me.txtRef.Size = New System.Drawing.Size(208, 20)
        Me.txtRef.TabIndex = 0
        Me.txtRef.Text = ""
        '
        'cmbTerms
        '
        Me.cmbTerms.Location = New System.Drawing.Point(112, 56)
        Me.cmbTerms.Name = "cmbTerms"
        Me.cmbTerms.Size = New System.Drawing.Size(208, 21)
        Me.cmbTerms.TabIndex = 1
        '
        'dtpQuote
        '
        Me.dtpQuote.Location = New System.Drawing.Point(112, 32)
        Me.dtpQuote.Name = "dtpQuote"
        Me.dtpQuote.Size = New System.Drawing.Size(208, 20)
        Me.dtpQuote.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 24)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Reference"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 24)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Pay Terms"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 24)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Customer"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.AliceBlue
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Location = New System.Drawing.Point(16, 408)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(104, 32)
        Me.btnAdd.TabIndex = 8
        Me.btnAdd.Text = "Add Items to Quote"
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.AliceBlue
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Location = New System.Drawing.Point(376, 464)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 24)
        Me.btnExit.TabIndex = 9
        Me.btnExit.Text = "E&xit"
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.AliceBlue
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Location = New System.Drawing.Point(88, 464)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(72, 24)
        Me.btnSave.TabIndex = 11
        Me.btnSave.Text = "&Save"
        '
        'btnDel
        '
        Me.btnDel.BackColor = System.Drawing.Color.AliceBlue
        Me.btnDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDel.Location = New System.Drawing.Point(232, 464)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(72, 24)
        Me.btnDel.TabIndex = 12
        Me.btnDel.Text = "&Delete"
        '
        'DataGrid1
        '
        Me.DataGrid1.DataMember = ""
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Location = New System.Drawing.Point(16, 184)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.Size = New System.Drawing.Size(440, 216)
        Me.DataGrid1.TabIndex = 13
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.Color.AliceBlue
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFind.Location = New System.Drawing.Point(304, 464)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(72, 24)
        Me.btnFind.TabIndex = 14
        Me.btnFind.Text = "&Find"
        '
        'btnNew
        '
        Me.btnNew.BackColor = System.Drawing.Color.AliceBlue
        Me.btnNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNew.Location = New System.Drawing.Point(16, 464)
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(72, 24)
        Me.btnNew.TabIndex = 15
        Me.btnNew.Text = "&New"
        '
        'btnEdit
        '
        Me.btnEdit.BackColor = System.Drawing.Color.AliceBlue
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnEdit.Location = New System.Drawing.Point(160, 464)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(72, 24)
        Me.btnEdit.TabIndex = 16
        Me.btnEdit.Text = "&Update"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(208, 416)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(88, 24)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Grand Total"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnFirst
        '
        Me.btnFirst.BackColor = System.Drawing.Color.AliceBlue
        Me.btnFirst.Enabled = False
        Me.btnFirst.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnFirst.Location = New System.Drawing.Point(104, 160)
        Me.btnFirst.Name = "btnFirst"
        Me.btnFirst.Size = New System.Drawing.Size(56, 16)
        Me.btnFirst.TabIndex = 19
        Me.btnFirst.Text = "l<"
        '
        'btnprevious
        '
        Me.btnprevious.BackColor = System.Drawing.Color.AliceBlue
        Me.btnprevious.Enabled = False
        Me.btnprevious.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnprevious.Location = New System.Drawing.Point(160, 160)
        Me.btnprevious.Name = "btnprevious"
        Me.btnprevious.Size = New System.Drawing.Size(56, 16)
        Me.btnprevious.TabIndex = 20
        Me.btnprevious.Text = "<"
        '
        'btnnext
        '
        Me.btnnext.BackColor = System.Drawing.Color.AliceBlue
        Me.btnnext.Enabled = False
        Me.btnnext.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnnext.Location = New System.Drawing.Point(216, 160)
        Me.btnnext.Name = "btnnext"
        Me.btnnext.Size = New System.Drawing.Size(56, 16)
        Me.btnnext.TabIndex = 21
        Me.btnnext.Text = ">"
        '
        'btnlast
        '
        Me.btnlast.BackColor = System.Drawing.Color.AliceBlue
        Me.btnlast.Enabled = False
        Me.btnlast.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnlast.Location = New System.Drawing.Point(272, 160)
        Me.btnlast.Name = "btnlast"
        Me.btnlast.Size = New System.Drawing.Size(56, 16)
        Me.btnlast.TabIndex = 22
        Me.btnlast.Text = ">l"
        '
        'txtgrand
        '
        Me.txtgrand.BackColor = System.Drawing.Color.LightSteelBlue
        Me.txtgrand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtgrand.Location = New System.Drawing.Point(312, 416)
        Me.txtgrand.Name = "txtgrand"
        Me.txtgrand.ReadOnly = True
        Me.txtgrand.Size = New System.Drawing.Size(144, 20)
        Me.txtgrand.TabIndex = 29
        Me.txtgrand.Text = ""
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.AliceBlue
        Me.Button1.Enabled = False
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Button1.Location = New System.Drawing.Point(320, 80)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 16)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "..."
        '
        'txtCustomer
        '
        Me.txtCustomer.Location = New System.Drawing.Point(112, 80)
        Me.txtCustomer.Name = "txtCustomer"
        Me.txtCustomer.Size = New System.Drawing.Size(208, 20)
        Me.txtCustomer.TabIndex = 31
        Me.txtCustomer.Text = ""
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 104)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 24)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Total Discount %"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 128)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 24)
        Me.Label9.TabIndex = 34
        Me.Label9.Text = "Special Discount"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.AliceBlue
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTime.Font = New System.Drawing.Font("Garamond", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.Color.MidnightBlue
        Me.lblTime.Location = New System.Drawing.Point(352, 16)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(104, 80)
        Me.lblTime.TabIndex = 36
        Me.lblTime.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtdiscount
        '
        Me.txtdiscount.Location = New System.Drawing.Point(112, 104)
        Me.txtdiscount.Name = "txtdiscount"
        Me.txtdiscount.Size = New System.Drawing.Size(208, 20)
        Me.txtdiscount.TabIndex = 37
        Me.txtdiscount.Text = ""
        '
        'txtspldiscount
        '
        Me.txtspldiscount.Location = New System.Drawing.Point(112, 128)
        Me.txtspldiscount.Name = "txtspldiscount"
        Me.txtspldiscount.Size = New System.Drawing.Size(208, 20)
        Me.txtspldiscount.TabIndex = 38
        Me.txtspldiscount.Text = ""
        '
        'btncompute
        '
        Me.btncompute.BackColor = System.Drawing.Color.AliceBlue
        Me.btncompute.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btncompute.Location = New System.Drawing.Point(320, 104)
        Me.btncompute.Name = "btncompute"
        Me.btncompute.Size = New System.Drawing.Size(24, 16)
        Me.btncompute.TabIndex = 39
        Me.btncompute.Text = "="
        '
        'FrmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(472, 509)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btncompute, Me.txtspldiscount, Me.txtdiscount, Me.lblTime, Me.Label9, Me.Label7, Me.txtCustomer, Me.Button1, Me.txtgrand, Me.btnlast, Me.btnnext, Me.btnprevious, Me.btnFirst, Me.Label6, Me.btnEdit, Me.btnNew, Me.btnFind, Me.DataGrid1, Me.btnDel, Me.btnSave, Me.btnExit, Me.btnAdd, Me.Label4, Me.Label3, Me.Label2, Me.Label1, Me.dtpQuote, Me.cmbTerms, Me.txtRef})
        Me.Name = "FrmMain"
        Me.Text = "Quotation"
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
