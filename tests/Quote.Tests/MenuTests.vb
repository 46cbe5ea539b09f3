Imports Xunit

''' <summary>
''' The Forms collection keeps these form tests from running in parallel with each other, since they
''' share Application.OpenForms and the QUOTE_DATA_DIR setting.
''' </summary>
<Collection("Forms")>
Public Class MenuTests

    <Fact>
    Public Sub MenuOpensEachFormAndItsExitComesBackToANewMenu()
        NewDatabase()
        Dim menu As Main = Shown(Of Main)()
        menu.btnQuote.PerformClick()
        ' DoEvents lets the switch from the menu to the quote form finish before OpenForms is
        ' searched.
        Application.DoEvents()
        Dim quote As FrmMain = Application.OpenForms.OfType(Of FrmMain).Single()
        Assert.True(menu.IsDisposed)
        quote.btnExit.PerformClick()
        Application.DoEvents()
        ' Exit brings up a fresh Main rather than the disposed one.
        Dim menu2 As Main = Application.OpenForms.OfType(Of Main).Single()
        Assert.True(quote.IsDisposed)
        menu2.btnProducts.PerformClick()
        Application.DoEvents()
        Dim products As Form4 = Application.OpenForms.OfType(Of Form4).Single()
        products.btnExit.PerformClick()
        Application.DoEvents()
        Assert.True(products.IsDisposed)
        Application.OpenForms.OfType(Of Main).Single().Close()
    End Sub

End Class
