<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
	Inherits System.Windows.Forms.Form

	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private components As System.ComponentModel.IContainer

	Friend WithEvents btnQuote As System.Windows.Forms.Button
	Friend WithEvents btnProducts As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnQuote = New System.Windows.Forms.Button
		Me.btnProducts = New System.Windows.Forms.Button
		Me.SuspendLayout()
		Me.btnQuote.BackColor = System.Drawing.Color.AliceBlue
		Me.btnQuote.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnQuote.Location = New System.Drawing.Point(24, 24)
		Me.btnQuote.Name = "btnQuote"
		Me.btnQuote.Size = New System.Drawing.Size(160, 32)
		Me.btnQuote.TabIndex = 0
		Me.btnQuote.Text = "&Quotation"
		Me.btnProducts.BackColor = System.Drawing.Color.AliceBlue
		Me.btnProducts.FlatStyle = System.Windows.Forms.FlatStyle.Popup
		Me.btnProducts.Location = New System.Drawing.Point(24, 72)
		Me.btnProducts.Name = "btnProducts"
		Me.btnProducts.Size = New System.Drawing.Size(160, 32)
		Me.btnProducts.TabIndex = 1
		Me.btnProducts.Text = "&Products"
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.BackColor = System.Drawing.Color.LightSteelBlue
		Me.ClientSize = New System.Drawing.Size(208, 129)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnProducts, Me.btnQuote})
		Me.Name = "Main"
		Me.Text = "Main Menu"
		Me.ResumeLayout(False)
	End Sub

End Class
