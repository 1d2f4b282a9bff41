Imports System.Globalization
Imports Xunit

<Collection("Site")>
Public Class HistoryTests

    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    Private Shared Function Day(ByVal value As DateTime) As String
        Return value.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Shows a store's history from one day to another, of the item when one is given.</summary>
    Private Function ShowHistory(ByVal fromDate As DateTime, ByVal toDate As DateTime, Optional ByVal itemCode As String = "", Optional ByVal store As String = "ST01") As PageClient
        ' Each history test starts from the quantity mode ("N"), which the fixture setting
        ' controls.
        _site.SetStockAdjustmentParam("N")
        Dim page As New PageClient(_site.BaseUrl)
        page.SignIn(store)
        ' The item code goes both into the hidden field and into the description box, as a pick
        ' from the look-up would set them.
        page.Post("btnSearchHistory", New Dictionary(Of String, String) From {{"txtFrmDate", Day(fromDate)}, {"txtToDate", Day(toDate)}, {"hidItemCode", itemCode}, {"txtItemDesc", itemCode}})
        Return page
    End Function

    ''' <summary>A Paracetamol excess of 4 on batch PCM2401 saved today; its number.</summary>
    Private Function SaveExcess(ByVal page As PageClient) As String
        Dim form As Dictionary(Of String, String) = page.PickBatch("IT001", "PCM2401")
        form("txtQty") = "4"
        form("txtDescription") = "To cancel"
        page.Click("btnSave", form)
        ' The tests of this collection run one at a time, so the highest serial is the adjustment
        ' just saved.
        Return CStr(_site.Scalar("SELECT MAX(ST_SLNO) FROM STOCK_ADJUSTMENT"))
    End Function

    <Fact>
    Public Sub ShowListsTheStoresAdjustmentsOfTheDaysAndOfThePickedItem()
        Dim yesterday As DateTime = DateTime.Today.AddDays(-1)
        ' The adjustment "Count correction" from yesterday is expected in ST01.
        Dim page As PageClient = ShowHistory(yesterday, yesterday)
        Assert.Contains("Count correction", page.Html)
        Assert.DoesNotContain("id=""divNoContent""", page.Html)
        ' The same days in ST02 must not show it, because the list is limited to the signed-in
        ' store.
        Assert.DoesNotContain("Count correction", ShowHistory(yesterday, yesterday, store:="ST02").Html)

        Dim lastMonth As New DateTime(DateTime.Today.Year, DateTime.Today.Month, 1)
        ' The range starts on the first day of the previous month and runs to today, and it is
        ' limited to IT002.
        page = ShowHistory(lastMonth.AddMonths(-1), DateTime.Today, "IT002")
        Assert.Contains("Damaged strips", page.Html)
        Assert.DoesNotContain("Count correction", page.Html)

        ' Days after today hold no adjustments, so the page must show the empty state.
        page = ShowHistory(DateTime.Today.AddDays(1), DateTime.Today.AddDays(2))
        Assert.Contains("id=""divNoContent""", page.Html)
    End Sub

    <Fact>
    Public Sub OpeningAnAdjustmentFillsTheFormReadOnlyWithItsStatus()
        Dim yesterday As DateTime = DateTime.Today.AddDays(-1)
        Dim page As PageClient = ShowHistory(yesterday, yesterday)
        ' Row ctl01 is the first row, and the list puts the highest serial first.
        page.ClickImage("rptStockAdjustmentHistory$ctl01$imgView")
        Assert.Equal("1", page.Value("hdnStockAdjustmentCode"))
        Assert.Equal("Paracetamol 500mg Tab", page.Value("txtItemDesc"))
        Assert.Equal("5", page.Value("txtQty"))
        Assert.Equal("Count correction", page.Value("txtDescription"))
        Assert.True(page.IsDisabled("txtQty"))
        ' Adjustment 1 has a verification row, so it opens with the Verified status and without
        ' Delete or Save.
        Assert.Contains(">Verified</label>", page.Html)
        Assert.False(page.Renders("btnDelete"))
        Assert.False(page.Renders("btnSave"))
    End Sub

    <Fact>
    Public Sub DeleteCancelsTheAdjustmentAndUndoesItsStockChange()
        Dim page As PageClient = ShowHistory(DateTime.Today, DateTime.Today)
        Dim before As Double = _site.Stock("IT001", "G1001", "G")
        Dim slNo As String = SaveExcess(page)
        ' The excess of 4 adds to the picked line G1001.
        Assert.Equal(before + 4, _site.Stock("IT001", "G1001", "G"))

        ' After the save, today's first row is the new adjustment, because the list is newest
        ' first.
        page.ClickImage("rptStockAdjustmentHistory$ctl01$imgView")
        Assert.Equal(slNo, page.Value("hdnStockAdjustmentCode"))
        Assert.True(page.Renders("btnDelete"))
        page.Click("btnDelete")
        Assert.Contains("Cancelled Successfully", page.Html)
        ' Cancelling restores the quantity from before the save and flags the record 'Y'.
        Assert.Equal(before, _site.Stock("IT001", "G1001", "G"))
        Assert.Equal("Y", _site.Scalar("SELECT STC_CANCEL FROM STOCK_ADJUSTMENT WHERE ST_SLNO = @p0", slNo))
    End Sub

    <Fact>
    Public Sub NewClearsTheFormBackToEntry()
        Dim yesterday As DateTime = DateTime.Today.AddDays(-1)
        Dim page As PageClient = ShowHistory(yesterday, yesterday)
        page.ClickImage("rptStockAdjustmentHistory$ctl01$imgView")
        page.Click("btnNew")
        Assert.Equal("", page.Value("txtItemDesc"))
        Assert.Equal("", page.Value("hdnStockAdjustmentCode"))
        Assert.False(page.IsDisabled("txtQty"))
        Assert.True(page.Renders("btnSave"))
        Assert.False(page.Renders("btnNew"))
    End Sub

    <Fact>
    Public Sub DeleteIsRefusedInAMonthWhoseStockProcessIsDone()
        ' The fifth day of the previous month, on which adjustment 2 lies, in a month whose stock
        ' process is done.
        Dim processed As DateTime = New DateTime(DateTime.Today.Year, DateTime.Today.Month, 1).AddMonths(-1).AddDays(4)
        Dim page As PageClient = ShowHistory(processed, processed)
        page.ClickImage("rptStockAdjustmentHistory$ctl01$imgView")
        Assert.Equal("2", page.Value("hdnStockAdjustmentCode"))
        page.Click("btnDelete")
        Assert.Contains("Stock process already done", page.Html)
        Assert.Equal("N", _site.Scalar("SELECT STC_CANCEL FROM STOCK_ADJUSTMENT WHERE ST_SLNO = 2"))
    End Sub

    <Fact>
    Public Sub DeleteIsRefusedWhenTheStockLineHoldsLessThanTheAdjustment()
        Dim page As PageClient = ShowHistory(DateTime.Today, DateTime.Today)
        Dim slNo As String = SaveExcess(page)
        ' The line now holds 3, less than the excess of 4, so undoing the excess would leave -1.
        _site.Scalar("UPDATE ITEM_STOCK SET ITN_QTY = 3 WHERE IT_CODE = 'IT001' AND ITC_DOCNO = 'G1001' AND ITC_DOCTYPE = 'G'")

        page.ClickImage("rptStockAdjustmentHistory$ctl01$imgView")
        page.Click("btnDelete")
        Assert.Contains("Stock Not Found Cannot Delete", page.Html)
        ' The refusal must leave the adjustment live.
        Assert.Equal("N", _site.Scalar("SELECT STC_CANCEL FROM STOCK_ADJUSTMENT WHERE ST_SLNO = @p0", slNo))
    End Sub

End Class
