Imports System.Globalization
Imports System.Net
Imports Xunit

''' <summary>
''' Classes in the "Site" collection share one SiteFixture, and xUnit runs them one after another,
''' so changes made to the database are seen by later tests.
''' </summary>
<Collection("Site")>
Public Class BatchListTests

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    <Fact>
    Public Sub ListsEachUnexpiredStockLineOfTheItemWithItsData()
        Dim page As New PageClient(_site.BaseUrl)
        page.SignIn()
        ' The search takes its item from the hidden code field, just as a pick from the item
        ' look-up fills it.
        page.Post("btnSearch", New Dictionary(Of String, String) From {{"hidItemCode", "IT001"}})

        Dim rows As List(Of Dictionary(Of String, String)) = page.BatchRows()
        ' The batches are sorted before comparing, so the test does not depend on the order in
        ' which the page lists them.
        Assert.Equal({"PCM2401", "PCM2402"}, rows.Select(Function(r) r("batchNo")).OrderBy(Function(b) b))
        Dim row As Dictionary(Of String, String) = rows.Single(Function(r) r("batchNo") = "PCM2402")
        ' The quantity shown must equal the line's current stock in the database, since other
        ' tests may have changed it.
        Assert.Equal(_site.Stock("IT001", "G1002", "G"), CDbl(row("data-qty")))
        Assert.Equal(DateTime.Today.AddYears(2).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture), row("expiry"))
        Assert.Equal("Apex Pharma Agencies", row("data-supplier"))
        Assert.Equal("TX05", row("data-txcode"))
        Assert.Equal("G1002", row("data-docno"))
        ' The serial is compared as text, so the leading zeros must survive.
        Assert.Equal("001", row("data-itcslno"))
        Assert.Equal("1.25", row("data-prate"))
        Assert.Equal("10", row("data-itnstrip"))
        Assert.Contains("ShowBatchHistory();", page.Html)
    End Sub

    <Fact>
    Public Sub AnItemWithNoStockLinesGetsNoDataFoundAndNotTheLastItemsBatches()
        Dim page As New PageClient(_site.BaseUrl)
        page.SignIn()
        ' An item with stock is searched first, so the empty result below shows that earlier rows
        ' were cleared.
        page.Post("btnSearch", New Dictionary(Of String, String) From {{"hidItemCode", "IT001"}})
        Assert.NotEmpty(page.BatchRows())

        page.Post("btnSearch", New Dictionary(Of String, String) From {{"hidItemCode", "IT004"}})
        Assert.Empty(page.BatchRows())
        ' An empty result must also bring up the warning script.
        Assert.Contains("ShowError('Warning','No Data Found')", page.Html)
    End Sub

    <Fact>
    Public Sub TheLookUpAnswersItemsOfTheSignedInStoreAndSuppliersAndTaxesThatMatchAWord()
        Dim page As New PageClient(_site.BaseUrl)
        page.SignIn("ST02")
        ' The signed-in store is written into the page's look-up URL, which is how the item
        ' look-up stays limited to that store.
        Assert.Contains("""&StoreCode="" + 'ST02'", page.Html)

        Dim items As String = page.Get("/PharmacyStore/PharmacyStoreAjaxRequest.aspx?ReqType=PS_GetItems&Word=tab&StoreCode=ST02")
        Assert.Contains("""IT_CODE"":""IT005""", items)
        Assert.Contains("""MCC_BATCHRQD"":""Y""", items)
        ' IT004 is not an item of ST02, so a matching word must not bring it in.
        Assert.DoesNotContain("IT004", items)
        ' IT003 must not appear for the "tab" search in ST01.
        Assert.DoesNotContain("IT003", page.Get("/PharmacyStore/PharmacyStoreAjaxRequest.aspx?ReqType=PS_GetItems&Word=tab&StoreCode=ST01"))

        ' The lower-case word still finds the supplier whose name is capitalised.
        Dim suppliers As String = page.Get("/PharmacyStore/PharmacyStoreAjaxRequest.aspx?ReqType=PS_GetSuppliers&Word=" & WebUtility.UrlEncode("apex") & "&StoreCode=ST02")
        Assert.Contains("SU02", suppliers)
        Assert.DoesNotContain("SU01", suppliers)
        Dim taxes As String = page.Get("/PharmacyStore/PharmacyStoreAjaxRequest.aspx?ReqType=PS_GetTaxes&Word=12&StoreCode=ST02")
        Assert.Contains("TX12", taxes)
        Assert.DoesNotContain("TX05", taxes)
    End Sub

End Class
