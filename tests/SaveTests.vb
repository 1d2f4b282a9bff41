Imports Xunit

''' <summary>
''' Every test class in the "Site" collection shares one SiteFixture, so all tests run against a
''' single database and do not run in parallel with each other; each test therefore reads stock
''' before it acts and asserts relative changes.
''' </summary>
<Collection("Site")>
Public Class SaveTests

    ''' <summary>
    ''' Supplied by xUnit through the constructor from the "Site" collection fixture.
    ''' </summary>
    Private ReadOnly _site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        _site = site
    End Sub

    ''' <summary>Signs in and takes a batch of the item into the form, as the user does.</summary>
    Private Function PickBatch(ByVal page As PageClient, ByVal itemCode As String, ByVal batch As String) As Dictionary(Of String, String)
        ' Signs in on every pick so the client's cookie session is on the adjustment page before
        ' btnSearch is posted.
        page.SignIn()
        Dim form As Dictionary(Of String, String) = page.PickBatch(itemCode, batch)
        ' A valid description is set here because a blank one is refused, as the last Theory case
        ' shows.
        form("txtDescription") = "Test adjustment"
        Return form
    End Function

    ''' <summary>
    ''' The newest adjustment is the one with the highest ST_SLNO; column is spliced into the query
    ''' text, so it may be any expression over STOCK_ADJUSTMENT.
    ''' </summary>
    Private Function LastAdjustment(ByVal column As String) As Object
        Return _site.Scalar("SELECT " & column & " FROM STOCK_ADJUSTMENT ORDER BY ST_SLNO DESC LIMIT 1")
    End Function

    <Fact>
    Public Sub ExcessAddsToThePickedStockLineAndShortTakesAway()
        ' The parameter is set before the page opens, because another test may have left it at
        ' "Y"; with "N" the form takes an adjustment type and a quantity.
        _site.SetStockAdjustmentParam("N")
        Dim page As New PageClient(_site.BaseUrl)
        ' The line picked by batch PCM2402 is assumed to be doc G1002, type G, which is what the
        ' row's data-docno sends back in hdnDocNo.
        Dim before As Double = _site.Stock("IT001", "G1002", "G")
        Dim form As Dictionary(Of String, String) = PickBatch(page, "IT001", "PCM2402")
        form("cmbAdjType") = "E"
        form("txtQty") = "5"
        ' Click adds btnSave's rendered value to the form, and Post lays these values over the
        ' fields the page rendered.
        page.Click("btnSave", form)
        Assert.Contains("Data Saved Successfully", page.Html)
        Assert.Equal(before + 5, _site.Stock("IT001", "G1002", "G"))
        ' U001 and HO01 come from SignIn; ITC_NEW "O" marks an adjustment of the existing line,
        ' whose doc number, doc type and serial number are stored.
        Assert.Equal("E|5|U001|HO01|O|G1002|G|001", _site.Scalar("SELECT ITC_TYPE || '|' || ITN_QTY || '|' || US_CODE || '|' || MH_CODE || '|' || ITC_NEW || '|' || ITC_DOCNO || '|' || ITC_DOCTYPE || '|' || ITC_SLNO FROM STOCK_ADJUSTMENT ORDER BY ST_SLNO DESC LIMIT 1"))

        form = PickBatch(page, "IT001", "PCM2402")
        form("cmbAdjType") = "S"
        form("txtQty") = "3"
        page.Click("btnSave", form)
        ' Net effect on the same line: +5 excess then -3 short gives before + 2.
        Assert.Equal(before + 2, _site.Stock("IT001", "G1002", "G"))
        Assert.Equal("S", LastAdjustment("ITC_TYPE"))
    End Sub

    <Fact>
    Public Sub PhysicalStockRecordsTheDifferenceAndSetsTheLineToTheCount()
        ' With "Y" the form takes a physical count; the line is set to the count and the
        ' difference is recorded.
        _site.SetStockAdjustmentParam("Y")
        Dim page As New PageClient(_site.BaseUrl)
        Dim before As Double = _site.Stock("IT003", "G1003", "G")
        ' The batch is "", so IT003's batch list must hold exactly one row with an empty batchNo,
        ' or Single throws.
        Dim form As Dictionary(Of String, String) = PickBatch(page, "IT003", "")
        form("txtPhysicalStock") = CStr(before - 4)
        form("txtParamQty") = "4"
        page.Click("btnSave", form)
        Assert.Equal(before - 4, _site.Stock("IT003", "G1003", "G"))
        Assert.Equal("S|4|" & (before - 4), _site.Scalar("SELECT ITC_TYPE || '|' || ITN_QTY || '|' || STN_PHYSICAL_STOCK FROM STOCK_ADJUSTMENT ORDER BY ST_SLNO DESC LIMIT 1"))

        form = PickBatch(page, "IT003", "")
        ' A count of before + 1 is an excess; the line ends at the count, not at before +
        ' txtParamQty (5).
        form("txtPhysicalStock") = CStr(before + 1)
        form("txtParamQty") = "5"
        page.Click("btnSave", form)
        ' Reset before the asserts so a failing assert cannot leave the parameter at "Y".
        _site.SetStockAdjustmentParam("N")
        Assert.Equal(before + 1, _site.Stock("IT003", "G1003", "G"))
        Assert.Equal("E", LastAdjustment("ITC_TYPE"))
    End Sub

    <Fact>
    Public Sub AnExcessWithAnotherSupplierGoesToANewStockLine()
        _site.SetStockAdjustmentParam("N")
        Dim page As New PageClient(_site.BaseUrl)
        Dim before As Double = _site.Stock("IT001", "G1001", "G")
        Dim form As Dictionary(Of String, String) = PickBatch(page, "IT001", "PCM2401")
        ' Overrides the supplier that the picked row gave, which makes the save create a new line
        ' instead of adding to G1001.
        form("txtSupplier") = "Apex Pharma Agencies"
        form("hidSupplier") = "SU02"
        form("txtQty") = "6"
        page.Click("btnSave", form)

        ' The new stock line's ITC_DOCNO is this adjustment's ST_SLNO, with doc type "A".
        Dim slNo As String = CStr(LastAdjustment("ST_SLNO"))
        Assert.Equal("N", LastAdjustment("ITC_NEW"))
        Assert.Equal(before, _site.Stock("IT001", "G1001", "G"))
        Assert.Equal(6, _site.Stock("IT001", slNo, "A"))
        Assert.Equal("SU02|PCM2401", _site.Scalar("SELECT SU_CODE || '|' || ITC_BATCHNO FROM ITEM_STOCK WHERE ITC_DOCNO = @p0 AND ITC_DOCTYPE = 'A'", slNo))
    End Sub

    <Fact>
    Public Sub ANewBatchUnlocksTheRatesAndMakesAStockLineWithTheItemsPackAndStrip()
        _site.SetStockAdjustmentParam("N")
        Dim page As New PageClient(_site.BaseUrl)
        page.SignIn()
        ' IsDisabled holds when the field renders but Fields() leaves it out; before a batch is
        ' picked the rates are locked.
        Assert.True(page.IsDisabled("txtPurRate"))
        page.Post("btnSearch", New Dictionary(Of String, String) From {{"hidItemCode", "IT002"}, {"txtItemDesc", "Amoxicillin 250mg Cap"}})
        ' A batch the list does not hold: the script marks it new and presses btnEnableControls.
        page.Post("btnEnableControls", New Dictionary(Of String, String) From {{"hdnNewBatch", "Y"}, {"txtBatchName", "AMX7777"}, {"hidBatchCode", "AMX7777"}})
        ' After btnEnableControls with hdnNewBatch "Y" the rates open, while the adjustment type
        ' stays locked at E, so a new batch can only be an excess.
        Assert.False(page.IsDisabled("txtPurRate"))
        Assert.True(page.IsDisabled("cmbAdjType"))
        Assert.Equal("E", page.Value("cmbAdjType"))

        ' txtPurRate now renders enabled, so the posted form carries it; cmbMrpType goes with its
        ' rendered selected value.
        page.Click("btnSave", New Dictionary(Of String, String) From {
            {"hdnIsBatchRqd", "Y"}, {"txtExpDate", "31/12/2029"}, {"txtSupplier", "Apex Pharma Agencies"}, {"hidSupplier", "SU02"},
            {"txtTax", "GST 12%"}, {"hdnTaxCode", "TX12"}, {"cmbPurType", "B"}, {"txtPurRate", "9"}, {"txtMrpValue", "16"},
            {"txtQty", "12"}, {"txtDescription", "New batch"}})
        Assert.Contains("Data Saved Successfully", page.Html)
        Dim slNo As String = CStr(LastAdjustment("ST_SLNO"))
        ' Pack 1 and strip 10 come from item IT002, not from the form; date() compares only the
        ' day of the expiry typed as 31/12/2029.
        Assert.Equal("AMX7777|12|B|1|10|2029-12-31", _site.Scalar("SELECT ITC_BATCHNO || '|' || ITN_QTY || '|' || ITC_PURTYPE || '|' || ITN_PACK || '|' || ITN_STRIP || '|' || date(ITD_EXPDATE) FROM ITEM_STOCK WHERE IT_CODE = 'IT002' AND ITC_DOCNO = @p0 AND ITC_DOCTYPE = 'A'", slNo))
        ' ITC_NEW "N" marks an adjustment that made a new stock line, against "O" for an existing
        ' one.
        Assert.Equal("E|N", _site.Scalar("SELECT ITC_TYPE || '|' || ITC_NEW FROM STOCK_ADJUSTMENT WHERE ST_SLNO = @p0", slNo))
    End Sub

    ''' <summary>
    ''' Each case starts from a valid pick with quantity 500 and changes one field; for IT001 with
    ''' type S, 500 is above the line's stock.
    ''' </summary>
    <Theory>
    <InlineData("IT001", "PCM2401", "cmbAdjType", "S", "Qty Must be Less than QOH")>
    <InlineData("IT001", "PCM2401", "txtPurRate", "3", "MRP must be Greater than Purchase Rate")>
    <InlineData("IT002", "AMX2401", "txtPurRate", "4", "Purchase Rate must be between 5 and 20")>
    <InlineData("IT001", "PCM2401", "txtDescription", "", "Description cannot be blank")>
    Public Sub ARefusedSaveShowsWhyAndLeavesTheStock(ByVal itemCode As String, ByVal batch As String, ByVal field As String, ByVal value As String, ByVal message As String)
        _site.SetStockAdjustmentParam("N")
        Dim page As New PageClient(_site.BaseUrl)
        Dim form As Dictionary(Of String, String) = PickBatch(page, itemCode, batch)
        form("txtQty") = "500"
        form(field) = value
        ' Counted after the form is built and before the save, so any row or stock change made by
        ' the save would show.
        Dim adjustments As Long = _site.AdjustmentCount()
        ' hdnDocNo came from the picked row, so this reads the same line the save targets.
        Dim stock As Double = _site.Stock(itemCode, form("hdnDocNo"), "G")
        page.Click("btnSave", form)
        ' The refusal reaches the page as a ShowError('Warning', ...) script call in the returned
        ' HTML.
        Assert.Contains("ShowError('Warning','" & message, page.Html)
        Assert.Equal(adjustments, _site.AdjustmentCount())
        Assert.Equal(stock, _site.Stock(itemCode, form("hdnDocNo"), "G"))
    End Sub

End Class
