Namespace Cylaza.Mediware.CAS.Domain

    ''' <summary>
    ''' One stock adjustment as the stock adjustment page hands it to PharmacyStoreBLL.SaveStockAdjustment.
    ''' </summary>
    Public Class StoreStockAdjustmentDto
        Public Property StCode As String
        Public Property MhCode As String
        Public Property UserCode As String
        Public Property ItemCode As String
        Public Property ItemBatchNo As String
        Public Property ItemExpDate As DateTime
        ''' <summary>"E" excess or "S" short.</summary>
        Public Property ItemType As String
        Public Property Qty As Double
        Public Property Qoh As Double
        Public Property PhysicalStock As Double
        Public Property StcDesc As String
        Public Property SupplierCode As String
        Public Property TaxCode As String
        Public Property PurRate As Double
        Public Property PurType As String
        Public Property Mrp As Double
        Public Property MrpType As String
        Public Property Pack As Double
        Public Property Strip As Double
        ''' <summary>"O" changes the picked stock line, "N" makes a new one.</summary>
        Public Property ItcNew As String
        ''' <summary>The picked stock line: its serial and receiving document.</summary>
        Public Property ItemSlNo As String
        Public Property ItemDocNo As String
        Public Property ItemDocType As String
        Public Property ItemDocDate As DateTime
        Public Property StkStoreCode As String
        Public Property StockSlNo As String
    End Class

End Namespace
