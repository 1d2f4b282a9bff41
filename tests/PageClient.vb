Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>
''' What a browser does with the stock adjustment page: a session of its own, and form posts of the
''' page's fields (disabled ones left out, as a browser leaves them) with __EVENTTARGET or a button.
''' </summary>
Public Class PageClient

    Public Const PagePath As String = "/PharmacyStore/StoreStockAdjustment.aspx"
    Private ReadOnly _http As HttpClient
    Private ReadOnly _baseUrl As String
    Public Html As String
    Public LastPath As String

    Public Sub New(ByVal baseUrl As String)
        _baseUrl = baseUrl
        _http = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    End Sub

    Public Function [Get](ByVal path As String) As String
        Return Send(_http.GetAsync(_baseUrl & path).Result)
    End Function

    ''' <summary>Opens the page, which sends the user to the sign-in, and signs in there.</summary>
    Public Function SignIn(Optional ByVal store As String = "ST01") As String
        [Get](PagePath)
        Dim form As New Dictionary(Of String, String) From {{"UserCode", "U001"}, {"StoreCode", store}, {"HoCode", "HO01"}}
        Return Send(_http.PostAsync(_baseUrl & "/Login.aspx?ReturnUrl=" & WebUtility.UrlEncode(PagePath), New FormUrlEncodedContent(form)).Result)
    End Function

    ''' <summary>Posts the form: its fields as rendered, then the values given, as the page's script sets them.</summary>
    Public Function Post(ByVal eventTarget As String, Optional ByVal values As Dictionary(Of String, String) = Nothing) As String
        Dim form As Dictionary(Of String, String) = Fields()
        form("__EVENTTARGET") = eventTarget
        form("__EVENTARGUMENT") = ""
        For Each pair In If(values, New Dictionary(Of String, String))
            form(pair.Key) = pair.Value
        Next
        Return Send(_http.PostAsync(_baseUrl & PagePath, New FormUrlEncodedContent(form)).Result)
    End Function

    ''' <summary>Clicks a submit button of the page.</summary>
    Public Function Click(ByVal button As String, Optional ByVal values As Dictionary(Of String, String) = Nothing) As String
        Dim form As New Dictionary(Of String, String)(If(values, New Dictionary(Of String, String)))
        form(button) = Attribute(Regex.Match(Html, "<input[^>]*name=""" & Regex.Escape(button) & """[^>]*>").Value, "value")
        Return Post("", form)
    End Function

    ''' <summary>Clicks an image button: the browser sends where on the image.</summary>
    Public Function ClickImage(ByVal name As String) As String
        Return Post("", New Dictionary(Of String, String) From {{name & ".x", "5"}, {name & ".y", "5"}})
    End Function

    Public Function Fields(Optional ByVal withDisabled As Boolean = False) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each tag As Match In Regex.Matches(Html, "<input [^>]*>")
            Dim name As String = Attribute(tag.Value, "name")
            If name Is Nothing OrElse (tag.Value.Contains("disabled=""disabled""") And Not withDisabled) OrElse Regex.IsMatch(tag.Value, "type=""(submit|button|image)""") Then Continue For
            form(name) = If(Attribute(tag.Value, "value"), "")
        Next
        For Each list As Match In Regex.Matches(Html, "<select [^>]*>.*?</select>", RegexOptions.Singleline)
            If list.Value.Contains("disabled=""disabled""") And Not withDisabled Then Continue For
            Dim selected As Match = Regex.Match(list.Value, "<option selected=""selected"" value=""([^""]*)""")
            If Not selected.Success Then selected = Regex.Match(list.Value, "<option value=""([^""]*)""")
            form(Attribute(list.Value, "name")) = selected.Groups(1).Value
        Next
        Return form
    End Function

    ''' <summary>The value of a field as the page renders it, disabled or not; Nothing when it renders no such field.</summary>
    Public Function Value(ByVal name As String) As String
        Dim found As String = Nothing
        Return If(Fields(True).TryGetValue(name, found), found, Nothing)
    End Function

    ''' <summary>Whether the page renders a control of that name, a button among them.</summary>
    Public Function Renders(ByVal name As String) As Boolean
        Return Html.Contains(" name=""" & name & """")
    End Function

    Public Function IsDisabled(ByVal name As String) As Boolean
        Return Value(name) IsNot Nothing And Not Fields().ContainsKey(name)
    End Function

    ''' <summary>The rows of the batch list, each tag's attributes.</summary>
    Public Function BatchRows() As List(Of Dictionary(Of String, String))
        Dim rows As New List(Of Dictionary(Of String, String))
        For Each row As Match In Regex.Matches(Html, "<tr title='select'[^>]*>(.*?)(?=</tr>)", RegexOptions.Singleline)
            Dim attributes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            For Each pair As Match In Regex.Matches(row.Value.Substring(0, row.Value.IndexOf(">")), "([\w-]+)='([^']*)'")
                attributes(pair.Groups(1).Value) = WebUtility.HtmlDecode(pair.Groups(2).Value)
            Next
            attributes("expiry") = WebUtility.HtmlDecode(Regex.Matches(row.Groups(1).Value, "<td style='display:none;'>([^<]*)</td>")(1).Groups(1).Value)
            rows.Add(attributes)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' Lists the item's batches (btnSearch) and gives what the page's script then puts into the form: the
    ''' picked item, and from the batch's row what SetBatchItems sets.
    ''' </summary>
    Public Function PickBatch(ByVal itemCode As String, ByVal batch As String) As Dictionary(Of String, String)
        Post("btnSearch", New Dictionary(Of String, String) From {{"hidItemCode", itemCode}, {"txtItemDesc", itemCode}})
        Dim row As Dictionary(Of String, String) = BatchRows().Single(Function(r) r("batchNo") = batch)
        Return New Dictionary(Of String, String) From {
            {"hidItemCode", itemCode}, {"txtItemDesc", itemCode}, {"hdnIsBatchRqd", row("isBatchRqd")},
            {"txtBatchName", row("batchNo")}, {"hidBatchCode", row("batchNo")}, {"txtExpDate", row("expiry")},
            {"txtSupplier", row("data-supplier")}, {"hidSupplier", row("data-sucode")}, {"txtTax", row("data-taxdesc")}, {"hdnTaxCode", row("data-txcode")},
            {"hdnQoh", row("data-qty")}, {"hdnPack", row("data-itnbox")}, {"hdnStrip", row("data-itnstrip")},
            {"hdnDocNo", row("data-docno")}, {"hdnDocType", row("data-doctype")}, {"hdnDocDate", row("data-docdate")}, {"hdnItcSlNo", row("data-itcslno")},
            {"cmbPurType", row("data-purtype")}, {"txtPurRate", row("data-prate")}, {"cmbMrpType", row("data-mrptype")}, {"txtMrpValue", row("data-mrp")},
            {"hdnPrevSupCode", row("data-sucode")}, {"hdnPrevTaxCode", row("data-txcode")}, {"hdnPrevExpDate", row("expiry")}, {"hdnNewBatch", "N"}}
    End Function

    Private Function Send(ByVal response As HttpResponseMessage) As String
        LastPath = response.RequestMessage.RequestUri.AbsolutePath
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim found As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

End Class
