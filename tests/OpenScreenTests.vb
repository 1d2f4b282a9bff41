Imports System.Globalization
Imports Xunit

<Collection("Site")>
Public Class OpenScreenTests

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    Private Shared Function Day(ByVal offset As Integer) As String
        Return DateTime.Today.AddDays(offset).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub OpensAfterSignInWithTodayAndTheQuantityControlsOfTheParameter()
        _site.SetStockAdjustmentParam("N")
        Dim page As New PageClient(_site.BaseUrl)
        ' Without a signed-in user, opening the page ends at the sign-in.
        page.Get(PageClient.PagePath)
        Assert.Equal("/Login.aspx", page.LastPath)

        page.SignIn()
        ' After signing in, the user is returned to the page first asked for.
        Assert.Equal(PageClient.PagePath, page.LastPath)
        Assert.Equal(Day(0), page.Value("txtDate"))
        ' The history range starts three days before today.
        Assert.Equal(Day(-3), page.Value("txtFrmDate"))
        Assert.Equal(Day(0), page.Value("txtToDate"))
        Assert.Equal("N", page.Value("hdnStockAdjParam"))
        Assert.NotNull(page.Value("txtQty"))
        Assert.Equal("E", page.Value("cmbAdjType"))
        ' In quantity mode the physical-stock box is absent, and Qty with the type picker is
        ' shown.
        Assert.Null(page.Value("txtPhysicalStock"))

        _site.SetStockAdjustmentParam("Y")
        page.Get(PageClient.PagePath)
        ' The setting is put back to "N" right after the load, so later tests again start in
        ' quantity mode.
        _site.SetStockAdjustmentParam("N")
        Assert.Equal("Y", page.Value("hdnStockAdjParam"))
        Assert.NotNull(page.Value("txtPhysicalStock"))
        Assert.Null(page.Value("txtQty"))
        Assert.Null(page.Value("cmbAdjType"))
        Assert.Contains("Physical Stock", page.Html)
    End Sub

End Class
