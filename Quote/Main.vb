''' <summary>
''' The program's main menu: opens Quotation or Products and closes itself, as those forms close
''' themselves when they open a new Main.
''' </summary>
Public Class Main

	Private Sub btnQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuote.Click
		Dim frm As New FrmMain
		frm.Show()
		Me.Close()
	End Sub

	Private Sub btnProducts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProducts.Click
		Dim F As New Form4
		F.Show()
		Me.Close()
	End Sub

End Class
