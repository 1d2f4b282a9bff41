Imports System.Data
Imports System.Web
Imports System.Web.Script.Serialization
Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' The store pages' look-up handler, served as PharmacyStore/PharmacyStoreAjaxRequest.aspx: answers
''' ReqType PS_GetItems (items of StoreCode), PS_GetSuppliers or PS_GetTaxes whose names hold Word,
''' as a JSON array of rows.
''' </summary>
Public Class PharmacyStore_PharmacyStoreAjaxRequest
    Implements IHttpHandler

    ''' <summary>
    ''' The handler keeps no fields, so a single instance can serve many requests.
    ''' </summary>
    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' A missing Word becomes "", which matches every row of the chosen list.
        Dim word As String = If(context.Request.QueryString("Word"), "")
        Dim dt As DataTable
        ' ReqType picks the list. Any other value, or none, gets status 400 with no body.
        Select Case context.Request.QueryString("ReqType")
            Case "PS_GetItems"
                ' A missing StoreCode is bound as NULL, so no items are returned.
                dt = New PharmacyStoreBLL().GetStoreItems(context.Request.QueryString("StoreCode"), word)
            Case "PS_GetSuppliers"
                dt = New PharmacyStoreBLL().GetSuppliers(word)
            Case "PS_GetTaxes"
                dt = New PharmacyStoreBLL().GetTaxes(word)
            Case Else
                context.Response.StatusCode = 400
                Return
        End Select
        Dim rows As New List(Of Dictionary(Of String, Object))
        For Each row As DataRow In dt.Rows
            ' Each row becomes a column-name-to-value map, so the JSON has one object per row
            ' keyed by column, such as "IT_CODE":"IT005".
            rows.Add(dt.Columns.Cast(Of DataColumn).ToDictionary(Function(c) c.ColumnName, Function(c) row(c)))
        Next
        context.Response.ContentType = "application/json"
        context.Response.Write(New JavaScriptSerializer().Serialize(rows))
    End Sub

End Class
