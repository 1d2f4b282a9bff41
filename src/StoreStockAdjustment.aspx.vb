Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Cylaza.Mediware.CAS.Domain
Imports System.Data.SqlClient
Imports System.Data
Imports System.Globalization
Imports System.Web
Imports System.Text
Imports Cylaza.Mediware.CAS.Core


Partial Class PharmacyStore_StoreStockAdjustment
    Inherits System.Web.UI.Page
    Dim _DtList As New DataTable


    ''' <summary>
    ''' Shared helper for running client script, parsing and formatting dd/MM/yyyy dates and writing
    ''' the log. Every Catch block declares its own local GenFunction, which shadows this field
    ''' inside that block.
    ''' </summary>
    Dim _genFun As New GenFunction
    ''' <summary>
    ''' Business-layer instance used for most lookups in this page. Several handlers create a new
    ''' PharmacyStoreBLL for a single call instead, so no state is expected to carry between calls.
    ''' </summary>
    Dim _PharmacyStoreBLL As New PharmacyStoreBLL
    ''' <summary>
    ''' Decimal places used to format purchase rate and MRP. Page_Load reads it from the hospital
    ''' inventory settings on every request, before any postback event handler runs, so the repeater
    ''' and batch search handlers always see it set.
    ''' </summary>
    Public InveDecimal As Integer
    ''' <summary>
    ''' Per-request copy of hdnIsBatchRqd, refreshed in btnSave_Click and in the repeater handler.
    ''' btnSearch_ServerClick declares its own local of the same name and takes it from the business
    ''' layer instead.
    ''' </summary>
    Dim isBatchRqd As String

    ''' <summary>
    ''' Runs on every request. The session check and the inventory decimal lookup come before the
    ''' postback test, so every later handler can use InveDecimal. On first load it resets the form,
    ''' picks the layout from the stock adjustment parameter, locks the rate fields and reads the
    ''' store's quantity decimals.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            _genFun.CheckSession()
            Dim dt As DataTable = _PharmacyStoreBLL.GetInventorySettingsForHospital()
            ' Only the first settings row is read. An empty table throws here, the Catch logs it,
            ' and InveDecimal stays at zero for the request.
            InveDecimal = dt.Rows(0)("HON_INVENTORYDECIMAL")
            If Not IsPostBack Then
                ' hdnNewBatch starts at "N", so btnSave_Click builds the DTO from an existing
                ' batch. On later postbacks it carries whatever value the page posts back.
                hdnNewBatch.Value = "N"
                GetGRNbasedParameters()
                ' ClearAll and EnableControls together put the form in entry mode: today's date, a
                ' short history window, all inputs unlocked and Save visible.
                ClearAll()
                EnableControls()
                ' The parameter is kept in a hidden field so that btnNew, btnDelete, btnSave and
                ' the repeater handler can branch on it during postbacks without another lookup.
                hdnStockAdjParam.Value = _PharmacyStoreBLL.GetStockAdjustmentParams()
                ' The layout is chosen from a fresh call to GetStockAdjustmentParams rather than
                ' from the hidden field. In "Y" mode the user enters physical stock and the
                ' adjustment type is derived on save. In any other mode the user types an
                ' adjustment quantity and picks the type.
                If _PharmacyStoreBLL.GetStockAdjustmentParams() = "Y" Then
                    ParamEnabledControls()
                Else
                    ParamDisabledControls()
                End If

                ' DisabledValues runs after the layout call, so purchase and MRP fields end up
                ' locked and tinted in both modes. This includes "N" mode, where
                ' ParamDisabledControls had just enabled them.
                DisabledValues()
                divStockAdjustment.Visible = True

                ' Store parameters are read for the counter held in Session("StoreCounter"). Only
                ' the GRN quantity decimal count is kept, in a hidden field for the page.
                Dim dtparam As DataTable = New PharmacyStoreBLL().GetStoreParams(Session("StoreCounter"))
                ' And, unlike AndAlso, evaluates both operands. A Nothing table would therefore
                ' still reach Rows.Count and throw into the Catch; only a non-empty table sets
                ' hdnQtyDecimal.
                If IsNothing(dtparam) = False And dtparam.Rows.Count > 0 Then
                    hdnQtyDecimal.Value = dtparam.Rows(0)("PSN_GRNQTYDECIMAL")
                End If
            Else
                ' DateFunction() is registered again on every postback so its client-side setup is
                ' repeated after the page re-renders.
                _genFun.RunScript(Me, "DateFunction();", True)
            End If
        Catch ex As Exception
            ' Errors are only logged, with the method name, message and raw URL. Page_Load shows
            ' the user no message when it fails.
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to entry mode, for example after a saved record was opened from history.
    ''' ClearAll leaves the item, supplier, tax and status text alone, so they are blanked here.
    ''' Then the layout is re-applied from hdnStockAdjParam and the rate fields are locked again.
    ''' </summary>
    Protected Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ClearAll()
        EnableControls()
        txtItemDesc.Value = String.Empty
        txtSupplier.Value = String.Empty
        txtTax.Value = String.Empty
        txtStatus.InnerHtml = ""

        If hdnStockAdjParam.Value = "Y" Then
            ParamEnabledControls()
        Else
            ParamDisabledControls()
        End If
        DisabledValues()
    End Sub

    ''' <summary>
    ''' Cancels the adjustment whose serial is in hdnStockAdjustmentCode, filled by the repeater's
    ''' Cancel command. It refuses when the monthly stock process check blocks it, or when the
    ''' recorded quantity exceeds what the stock row now holds. Otherwise it asks the business layer
    ''' to cancel and resets the form to entry mode.
    ''' </summary>
    Protected Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        Try
            Dim _dtCheckItem As DataTable = New DataTable
            Dim _strDtlDelResult = New Object
            Dim _genFun As New GenFunction
            Dim dt As DateTime


            If _genFun.ConvertToDate(txtDate.Text, dt, "dd/MM/yyyy") = False Then
                _genFun.RunScript(Me, "ShowError('Error','Invalid Date');", False)
            End If

            ' Checked for the store and the adjustment date with type "S". A result of zero shows
            ' the "Stock process already done" warning and stops; any other value lets the cancel
            ' go ahead.
            Dim isUploaded As Integer = New PharmacyStoreBLL().CheckMonthlyProcessExists(Session("StoreCounter"), dt, "S")
            If isUploaded = 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Stock process already done. Cannot delete the Stock Adjustment');", False)
                Exit Sub
            End If

            ' hdnItcNew holds ITC_NEW of the opened record. For "N" the stock row is looked up
            ' with the adjustment serial as document number and type "A". Otherwise the record's
            ' original document number and type, kept in hdnDocNo and hdnDocType, are used.
            If hdnItcNew.Value.Trim() = "N" Then
                _dtCheckItem = _PharmacyStoreBLL.GetItemDetailsByItemCode_DocNo_DocType(hidItemCode.Value, hdnStockAdjustmentCode.Value.Trim(), "A", Session("StoreCounter"))
            Else
                _dtCheckItem = _PharmacyStoreBLL.GetItemDetailsByItemCode_DocNo_DocType(hidItemCode.Value, hdnDocNo.Value, hdnDocType.Value, Session("StoreCounter"))
            End If

            ' The stock row's ITN_QTY is the quantity currently held. With ITN_QTY 4 and a
            ' recorded quantity of 6, the test 6 > 4 shows "Stock Not Found" and nothing is
            ' cancelled. With 6 held and 4 recorded, the cancel proceeds.
            If IsNothing(_dtCheckItem) = False And _dtCheckItem.Rows.Count > 0 Then
                If (hdnStockAdjParam.Value = "Y") Then
                    If (Convert.ToDouble(txtPhysicalStock.Value) > Convert.ToDouble(_dtCheckItem.Rows(0)("ITN_QTY"))) Then
                        _genFun.RunScript(Me, "ShowError('Warning','Stock Not Found Cannot Delete')", False)
                        Exit Sub
                    Else
                        ' CancelStockAdjustment returns an Object. Only a Boolean True counts as
                        ' success. A Boolean False shows a generic error, and a non-Boolean result
                        ' shows nothing at all.
                        _strDtlDelResult = New PharmacyStoreBLL().CancelStockAdjustment(hdnStockAdjustmentCode.Value.Trim(), Session("StoreCounter"))
                        If TypeOf _strDtlDelResult Is Boolean Then
                            If _strDtlDelResult = True Then
                                _genFun.RunScript(Me, "ShowError('Info','Cancelled Successfully')", False)
                                ClearAll()
                                ' ClearAll has just emptied hidItemCode and reset the date range.
                                ' The history refill therefore covers all items of the store for
                                ' the default window.
                                FillStockAdjustmentHistory()
                                EnableControls()
                                txtItemDesc.Value = String.Empty
                                txtSupplier.Value = String.Empty
                                txtTax.Value = String.Empty
                                txtStatus.InnerHtml = ""
                                ' The physical-stock layout is re-applied because this branch runs
                                ' only when hdnStockAdjParam is "Y". The other branch applies
                                ' ParamDisabledControls for the same reason.
                                ParamEnabledControls()
                                DisabledValues()
                            Else
                                _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                            End If
                        End If
                    End If
                Else
                    ' In quantity mode the adjustment quantity is compared instead. The repeater
                    ' handler filled it from ITN_QTY of the record.
                    If (Convert.ToDouble(txtQty.Value) > Convert.ToDouble(_dtCheckItem.Rows(0)("ITN_QTY"))) Then
                        _genFun.RunScript(Me, "ShowError('Warning','Stock Not Found Cannot Delete')", False)
                        Exit Sub
                    Else
                        _strDtlDelResult = New PharmacyStoreBLL().CancelStockAdjustment(hdnStockAdjustmentCode.Value.Trim(), Session("StoreCounter"))
                        If TypeOf _strDtlDelResult Is Boolean Then
                            If _strDtlDelResult = True Then
                                _genFun.RunScript(Me, "ShowError('Info','Cancelled Successfully')", False)
                                ClearAll()
                                FillStockAdjustmentHistory()
                                EnableControls()
                                txtItemDesc.Value = String.Empty
                                txtSupplier.Value = String.Empty
                                txtTax.Value = String.Empty
                                txtStatus.InnerHtml = ""
                                ParamDisabledControls()
                                DisabledValues()
                            Else
                                _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                            End If
                        End If
                    End If
                End If


            Else
                ' When no matching stock row is found at all, this is treated the same as too
                ' little stock and the cancel is refused.
                _genFun.RunScript(Me, "ShowError('Warning','Stock Not Found Cannot Delete')", False)
                Exit Sub
            End If
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Binds the history repeater for the session's store over the txtFrmDate to txtToDate range.
    ''' It filters to one item only when both the hidden item code and the visible description are
    ''' filled; otherwise an empty code is passed. An empty or missing result unbinds the repeater
    ''' and shows the no-content block. It is called after save, after cancel and from the search
    ''' button.
    ''' </summary>
    Sub FillStockAdjustmentHistory()
        Dim dt As DataTable = New DataTable

        If hidItemCode.Value <> "" And txtItemDesc.Value <> "" Then
            dt = _PharmacyStoreBLL.GetStockAdjustmentHistory(Session("StoreCounter"), txtFrmDate.Value, txtToDate.Value, hidItemCode.Value.Trim())
        Else
            dt = _PharmacyStoreBLL.GetStockAdjustmentHistory(Session("StoreCounter"), txtFrmDate.Value, txtToDate.Value, "")
        End If

        If IsNothing(dt) = False And dt.Rows.Count > 0 Then

            divNoContent.Visible = False
            rptStockAdjustmentHistory.DataSource = dt
            rptStockAdjustmentHistory.DataBind()
            ' The label shows the text of the type currently selected in cmbAdjType, not a value
            ' taken from the result rows.
            spnAdjType.InnerText = cmbAdjType.Items(cmbAdjType.SelectedIndex).Text
        Else
            rptStockAdjustmentHistory.DataSource = Nothing
            rptStockAdjustmentHistory.DataBind()
            divNoContent.Visible = True
        End If

    End Sub
    ''' <summary>
    ''' Server click handler for the history search. It exists so that a failing lookup or a bad
    ''' date range is logged instead of surfacing as an unhandled error.
    ''' </summary>
    Protected Sub btnSearchHistory_Click(sender As Object, e As EventArgs) Handles btnSearchHistory.ServerClick
        Try
            FillStockAdjustmentHistory()
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    ''' <summary>
    ''' Layout for quantity mode. It shows the quantity cell, the plain pack/strip labels and the
    ''' type selector, hides the physical-stock cells, and re-enables rate and MRP. Callers that
    ''' need the rates locked run DisabledValues afterwards or lock them directly.
    ''' </summary>
    Sub ParamDisabledControls()
        tdParamStockQty.Visible = False
        spnParamQty.InnerText = "Qty"
        tdParamQty.Visible = False
        tdParamStockQty.Visible = False
        tdQty.Visible = True
        divSpnPackStrip.Visible = True
        divSpnPackstripParam.Visible = False
        tdAdjType.Visible = True
        cmbPurType.Enabled = True
        txtPurRate.Disabled = False
        cmbMrpType.Enabled = True
        txtMrpValue.Disabled = False

    End Sub

    ''' <summary>
    ''' Layout for physical-stock mode. It hides the quantity and type cells, shows physical stock
    ''' with its own pack/strip labels, and locks the derived quantity and the rate fields with a
    ''' tinted background. No type is chosen here; btnSave_Click derives it by comparing physical
    ''' stock with QOH.
    ''' </summary>
    Sub ParamEnabledControls()
        tdParamStockQty.Visible = True
        spnParamQty.InnerText = "Physical Stock"
        tdParamStockQty.Visible = True
        tdQty.Visible = False
        divSpnPackStrip.Visible = False
        divSpnPackstripParam.Visible = True
        tdAdjType.Visible = False
        ' The parameter quantity is read-only in this mode. Its value is sent as the DTO Qty in
        ' btnSave_Click rather than taken from a typed entry.
        txtParamQty.Disabled = True
        cmbPurType.Enabled = False
        txtPurRate.Disabled = True
        cmbMrpType.Enabled = False
        txtMrpValue.Disabled = True

        cmbPurType.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        txtPurRate.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        cmbMrpType.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        txtMrpValue.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        txtParamQty.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")

    End Sub
    ''' <summary>
    ''' Entry mode: every input is unlocked, the QOH cell is shown, Save is visible, and Delete and
    ''' New are hidden. DisableControls sets each of these flags to the opposite value.
    ''' </summary>
    Public Sub EnableControls()
        txtDate.Enabled = True
        txtItemDesc.Disabled = False
        txtBatchName.Disabled = False
        txtExpDate.Disabled = False
        cmbAdjType.Disabled = False
        txtSupplier.Disabled = False
        txtDescription.Disabled = False
        txtPhysicalStock.Disabled = False
        txtTax.Disabled = False
        txtQty.Disabled = False
        txtParamQty.Disabled = False
        cmbMrpType.Enabled = True
        cmbPurType.Enabled = True
        txtPurRate.Disabled = False
        txtMrpValue.Disabled = False
        tdQoh.Visible = True
        btnDelete.Visible = False
        btnSave.Visible = True
        btnNew.Visible = False
    End Sub
    ''' <summary>
    ''' Read-only view used when a saved adjustment is opened from history. It locks all inputs,
    ''' hides QOH and offers Delete and New instead of Save. The repeater handler may hide Delete
    ''' again for cancelled or verified records.
    ''' </summary>
    Public Sub DisableControls()
        txtDate.Enabled = False
        txtItemDesc.Disabled = True
        txtBatchName.Disabled = True
        txtExpDate.Disabled = True
        cmbAdjType.Disabled = True
        txtSupplier.Disabled = True
        txtDescription.Disabled = True
        txtPhysicalStock.Disabled = True
        txtTax.Disabled = True
        txtQty.Disabled = True
        txtParamQty.Disabled = True
        cmbMrpType.Enabled = False
        cmbPurType.Enabled = False
        txtPurRate.Disabled = True
        txtMrpValue.Disabled = True
        tdQoh.Visible = False
        btnDelete.Visible = True
        btnSave.Visible = False
        btnNew.Visible = True
    End Sub
    ''' <summary>
    ''' Locks purchase type and rate and MRP type and value, and tints them together with the
    ''' parameter quantity. It is run after each layout change, so these fields stay locked until
    ''' btnEnableControls is clicked.
    ''' </summary>
    Sub DisabledValues()
        cmbPurType.Enabled = False
        txtPurRate.Disabled = True
        cmbMrpType.Enabled = False
        txtMrpValue.Disabled = True
        cmbPurType.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        txtPurRate.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        cmbMrpType.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        txtMrpValue.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
        txtParamQty.Style.Add("background-color", "rgba(252, 234, 187, 0.93);")
    End Sub
    ''' <summary>
    ''' Server handler for btnEnableControls. It unlocks rate and MRP and restores the plain
    ''' background, then sets the adjustment type selector according to hdnNewBatch.
    ''' </summary>
    Sub EnabledValues() Handles btnEnableControls.ServerClick
        cmbPurType.Enabled = True
        txtPurRate.Disabled = False
        cmbMrpType.Enabled = True
        txtMrpValue.Disabled = False
        cmbPurType.Style.Add("background-color", "rgba(252,252,252,1);")
        txtPurRate.Style.Add("background-color", "rgba(252,252,252,1);")
        cmbMrpType.Style.Add("background-color", "rgba(252,252,252,1);")
        txtMrpValue.Style.Add("background-color", "rgba(252,252,252,1);")
        txtParamQty.Style.Add("background-color", "rgba(252,252,252,1);")
        ' For a new batch the type is forced to "E", which the history view labels Excess, and the
        ' selector is disabled through its HTML attribute. btnSave_Click also hard-codes "E" for
        ' new batches. For existing batches the attribute is removed so any type can be chosen.
        If hdnNewBatch.Value = "Y" Then
            cmbAdjType.Value = "E"
            cmbAdjType.Attributes.Add("disabled", "disabled")
        Else
            cmbAdjType.Attributes.Remove("disabled")
        End If
    End Sub
    ''' <summary>
    ''' Locks supplier, tax and expiry date. The repeater handler uses it when showing a saved
    ''' record.
    ''' </summary>
    Sub DisabledShortControls()
        txtSupplier.Disabled = True
        txtTax.Disabled = True
        txtExpDate.Disabled = True
    End Sub

    ''' <summary>
    ''' Resets entry fields and hidden record state to blanks and detaches the form from any record
    ''' opened for cancelling. The item description, supplier and tax text and the status span are
    ''' left for callers to clear, as btnNew, btnDelete and btnSave do.
    ''' </summary>
    Public Sub ClearAll()
        ' All three dates use dd/MM/yyyy, the same format ConvertToDate is given when these values
        ' come back on postback.
        txtDate.Text = New GenFunction().GetDateString(DateTime.Now, "dd/MM/yyyy")
        txtToDate.Value = DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        ' The history window starts three days before today and ends today, so it spans four
        ' calendar days including today.
        txtFrmDate.Value = DateTime.Now.AddDays(-3).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture)
        txtBatchName.Value = String.Empty
        hidItemCode.Value = String.Empty
        hdnDocDate.Value = String.Empty
        hdnDocNo.Value = String.Empty
        hdnDocType.Value = String.Empty
        txtExpDate.Value = String.Empty
        hdnItcSlNo.Value = String.Empty
        txtMrpValue.Value = String.Empty
        hdnPack.Value = String.Empty
        txtPhysicalStock.Value = String.Empty
        txtPurRate.Value = String.Empty
        txtQty.Value = String.Empty
        txtParamQty.Value = String.Empty
        txtDescription.Value = String.Empty
        hdnStrip.Value = String.Empty
        hidSupplier.Value = String.Empty
        hdnTaxCode.Value = String.Empty
        hdnItcNew.Value = String.Empty
        hdnStockAdjustmentCode.Value = String.Empty
        ' The batch picker area is shown again; the repeater handler hides it while a saved record
        ' is displayed.
        divViewBatch.Visible = True
    End Sub

    ''' <summary>
    ''' Validates the entry in a fixed order and stops at the first failure with a warning. It then
    ''' builds a StoreStockAdjustmentDto either from the picked existing batch (hdnNewBatch "N") or
    ''' as a new batch, and passes it to SaveStockAdjustment with "S". Success resets the form and
    ''' refreshes history. Any exception, including CDbl on empty or non-numeric text, is logged and
    ''' reported as a generic error.
    ''' </summary>
    Protected Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim _dtCheckMinMaxRate As New DataTable()

        Try
            ' Both the visible text and the hidden code must be set, so text typed without picking
            ' an item is refused. The item, batch, supplier, expiry and MRP failures also re-run
            ' SetDatatable() on the client; the later checks do not.
            If (txtItemDesc.Value = "" Or hidItemCode.Value = "") Then
                _genFun.RunScript(Me, "ShowError('Warning','Item must be selected')", False)
                _genFun.RunScript(Me, "SetDatatable();", True)
                txtBatchName.Focus()
                Exit Sub
            End If
            ' When the item is not batch-tracked, the batch field is not checked and its Mandatory
            ' class is removed on the client.
            isBatchRqd = hdnIsBatchRqd.Value
            If (isBatchRqd = "Y") Then
                If (txtBatchName.Value = "") Then
                    _genFun.RunScript(Me, "ShowError('Warning','Batch must be selected')", False)
                    _genFun.RunScript(Me, "SetDatatable();", True)
                    txtBatchName.Focus()
                    Exit Sub
                End If
            Else
                _genFun.RunScript(Me, "   $('#txtBatchName').removeClass('Mandatory');", False)
            End If
            ' As with the item, a supplier name with no picked supplier code is refused.
            If (txtSupplier.Value = "" Or hidSupplier.Value = "") Then
                _genFun.RunScript(Me, "ShowError('Warning','Supplier must be selected')", False)
                _genFun.RunScript(Me, "SetDatatable();", True)
                txtSupplier.Focus()
                Exit Sub
            End If
            If (txtExpDate.Value = "") Then
                _genFun.RunScript(Me, "ShowError('Warning','Expiry Date not selected')", False)
                _genFun.RunScript(Me, "SetDatatable();", True)
                txtExpDate.Focus()
                Exit Sub
            End If
            If (txtMrpValue.Value = "") Then
                _genFun.RunScript(Me, "ShowError('Warning','MRP must be selected')", False)
                _genFun.RunScript(Me, "SetDatatable();", True)
                txtMrpValue.Focus()
                Exit Sub
            End If

            ' The description is trimmed first, so text made only of spaces is refused.
            If txtDescription.Value.Trim().Length <= 0 Then
                _genFun.RunScript(Me, "ShowError('Warning','Description cannot be blank')", False)
                txtDescription.Focus()
                Exit Sub
            End If

            If (txtTax.Value = "" Or hdnTaxCode.Value = "") Then
                _genFun.RunScript(Me, "ShowError('Warning','Tax must be selected')", False)
                txtTax.Focus()
                Exit Sub
            End If
            ' Equal values pass; only a purchase rate strictly above MRP is refused. For example,
            ' rate 12 with MRP 12 passes, while 12.5 with MRP 12 stops here.
            If CDbl(txtPurRate.Value.Trim()) > CDbl(txtMrpValue.Value.Trim()) Then
                _genFun.RunScript(Me, "ShowError('Warning','MRP must be Greater than Purchase Rate')", False)
                Exit Sub
            End If

            ' Quantity mode needs a positive quantity and, for type "S", no more than hdnQoh: with
            ' QOH 10, 10 passes and 10.5 is refused. Physical-stock mode instead needs a positive
            ' physical stock.
            If hdnStockAdjParam.Value = "N" Then

                If txtQty.Value.Trim().Length <= 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Please Enter the Quantity')", False)
                    txtQty.Focus()
                    Exit Sub
                ElseIf CDbl(txtQty.Value) <= 0 Or txtQty.Value = "" Then
                    _genFun.RunScript(Me, "ShowError('Warning','Qty Must be Greater Than zero')", False)
                    Exit Sub
                ElseIf cmbAdjType.Value = "S" Then
                    If (Convert.ToDouble(txtQty.Value.Trim()) > Convert.ToDouble(hdnQoh.Value.Trim())) Then
                        _genFun.RunScript(Me, "ShowError('Warning','Qty Must be Less than QOH')", False)
                        Exit Sub
                    End If
                End If
            Else

                If txtPhysicalStock.Value.Trim().Length <= 0 Then
                    _genFun.RunScript(Me, "ShowError('Warning','Please Enter the Physical Stock')", False)
                    Exit Sub
                ElseIf CDbl(txtPhysicalStock.Value) <= 0 Or txtPhysicalStock.Value = "" Then
                    _genFun.RunScript(Me, "ShowError('Warning','Qty Must be Greater Than zero')", False)
                    Exit Sub
                ElseIf txtPhysicalStock.Value = "" Then
                    _genFun.RunScript(Me, "ShowError('Warning','Please Enter the Physical Stock Quantity')", False)
                    Exit Sub
                End If
            End If
            ' Only exactly zero is refused for MRP and purchase rate here. The range checks below
            ' apply further limits when the item defines them.
            If (CDbl(txtMrpValue.Value) = 0) Then
                _genFun.RunScript(Me, "ShowError('Warning','MRP Must be Greater Than zero')", False)
                Exit Sub
            End If
            If (CDbl(txtPurRate.Value) = 0) Then
                _genFun.RunScript(Me, "ShowError('Warning','Purchase Rate cannot be zero')", False)
                Exit Sub
            End If
            ' Per-item limits, where a bound of zero or less counts as unset. Two set bounds give
            ' a range check; one set bound gives a one-sided check. With min 5 and max 0, rate 4
            ' shows "must be greater than 5" and rate 5 passes, because the test is strictly
            ' less-than.
            _dtCheckMinMaxRate = _PharmacyStoreBLL.GetMinMaxRateForRateEditing(hidItemCode.Value.Trim(), Session("StoreCounter"))
            If IsNothing(_dtCheckMinMaxRate) = False And _dtCheckMinMaxRate.Rows.Count > 0 Then
                If _dtCheckMinMaxRate.Rows(0)("ITN_PURMINRATE") > 0 And _dtCheckMinMaxRate.Rows(0)("ITN_PURMAXRATE") > 0 Then
                    If CDbl(txtPurRate.Value.Trim()) < CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_PURMINRATE")) Or CDbl(txtPurRate.Value.Trim()) > CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_PURMAXRATE")) Then
                        _genFun.RunScript(Me, "ShowError('Warning','Purchase Rate must be between " & _dtCheckMinMaxRate.Rows(0)("ITN_PURMINRATE") & " and " & _dtCheckMinMaxRate.Rows(0)("ITN_PURMAXRATE") & "')", False)
                        Exit Sub
                    End If
                ElseIf _dtCheckMinMaxRate.Rows(0)("ITN_PURMINRATE") > 0 Then
                    If CDbl(txtPurRate.Value.Trim()) < CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_PURMINRATE")) Then
                        _genFun.RunScript(Me, "ShowError('Warning','Purchase Rate must be greater than " & _dtCheckMinMaxRate.Rows(0)("ITN_PURMINRATE") & "')", False)
                        Exit Sub
                    End If
                ElseIf _dtCheckMinMaxRate.Rows(0)("ITN_PURMAXRATE") > 0 Then
                    If CDbl(txtPurRate.Value.Trim()) > CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_PURMAXRATE")) Then
                        _genFun.RunScript(Me, "ShowError('Warning','Pur Rate must be less than " & _dtCheckMinMaxRate.Rows(0)("ITN_PURMAXRATE") & "')", False)
                        Exit Sub
                    End If
                End If
                ' MRP limits follow the same scheme as the purchase rate, independently of it. For
                ' example, min 0 and max 50 refuses an MRP of 51 with "must be less than 50".
                If _dtCheckMinMaxRate.Rows(0)("ITN_MRPMINRATE") > 0 And _dtCheckMinMaxRate.Rows(0)("ITN_MRPMAXRATE") > 0 Then
                    If CDbl(txtMrpValue.Value.Trim()) < CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_MRPMINRATE")) Or CDbl(txtMrpValue.Value.Trim()) > CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_MRPMAXRATE")) Then
                        _genFun.RunScript(Me, "ShowError('Warning','MRP must be between " & _dtCheckMinMaxRate.Rows(0)("ITN_MRPMINRATE") & " and " & _dtCheckMinMaxRate.Rows(0)("ITN_MRPMAXRATE") & "')", False)
                        Exit Sub
                    End If
                ElseIf _dtCheckMinMaxRate.Rows(0)("ITN_MRPMINRATE") > 0 Then
                    If CDbl(txtMrpValue.Value.Trim()) < CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_MRPMINRATE")) Then
                        _genFun.RunScript(Me, "ShowError('Warning','MRP must be greater than " & _dtCheckMinMaxRate.Rows(0)("ITN_MRPMINRATE") & "')", False)
                        Exit Sub
                    End If
                ElseIf _dtCheckMinMaxRate.Rows(0)("ITN_MRPMAXRATE") > 0 Then
                    If CDbl(txtMrpValue.Value.Trim()) > CDbl(_dtCheckMinMaxRate.Rows(0)("ITN_MRPMAXRATE")) Then
                        _genFun.RunScript(Me, "ShowError('Warning','MRP must be less than " & _dtCheckMinMaxRate.Rows(0)("ITN_MRPMAXRATE") & "')", False)
                        Exit Sub
                    End If
                End If
            End If

            Dim _StoreDtoList As New StoreStockAdjustmentDto
            ' Existing batch: document fields, serial, pack and strip come from hidden fields set
            ' when a batch row was picked in the batch search table.
            If hdnNewBatch.Value = "N" Then

                Dim prevDate As DateTime = New DateTime()
                Dim currentDate As DateTime = New DateTime()
                _genFun.ConvertToDate(txtExpDate.Value.Trim(), currentDate, "dd/MM/yyyy")
                _genFun.ConvertToDate(hdnPrevExpDate.Value.Trim(), prevDate, "dd/MM/yyyy")
                ' Supplier, tax and expiry are compared with the hdnPrev fields. Any difference
                ' makes ItcNew "N"; when all three match the ElseIf gives "O".
                If (hdnPrevSupCode.Value.Trim() <> hidSupplier.Value.Trim() Or hdnPrevTaxCode.Value.Trim() <> hdnTaxCode.Value.Trim() Or currentDate <> prevDate) Then
                    _StoreDtoList.ItcNew = "N"
                ElseIf (hdnPrevSupCode.Value.Trim() = hidSupplier.Value.Trim() Or hdnPrevTaxCode.Value.Trim() = hdnTaxCode.Value.Trim() Or currentDate = prevDate) Then
                    _StoreDtoList.ItcNew = "O"
                End If

                ' The batch number sent is the hidden batch code, not the visible batch text.
                _StoreDtoList.ItemBatchNo = hidBatchCode.Value.Trim()
                _StoreDtoList.ItemCode = hidItemCode.Value.Trim()
                ' The document date is optional. When present it must parse as dd/MM/yyyy,
                ' otherwise an exception is thrown that the Catch reports as the generic error.
                If (hdnDocDate.Value.Trim().Length > 0) Then
                    If _genFun.ConvertToDate(hdnDocDate.Value.Trim(), _StoreDtoList.ItemDocDate, "dd/MM/yyyy") = False Then
                        Throw New Exception("Not a valid doc date")
                    End If
                End If

                _StoreDtoList.ItemDocNo = hdnDocNo.Value.Trim()
                _StoreDtoList.ItemDocType = hdnDocType.Value.Trim()
                ' The expiry is parsed a second time, directly into the DTO. A failure here shows
                ' a date warning rather than an exception.
                If _genFun.ConvertToDate(txtExpDate.Value.Trim(), _StoreDtoList.ItemExpDate, "dd/MM/yyyy") = False Then
                    _genFun.RunScript(Me, "ShowError('Warning','Not a valid date ');", True)
                    txtExpDate.Focus()
                    Exit Sub
                End If

                _StoreDtoList.ItemSlNo = hdnItcSlNo.Value.Trim()

                ' In physical-stock mode the type is derived. Physical stock above QOH gives "E",
                ' and equal or below gives "S". With QOH 10, physical 12 gives "E" and physical 10
                ' gives "S".
                If (hdnStockAdjParam.Value = "N") Then
                    _StoreDtoList.ItemType = cmbAdjType.Value
                Else

                    If CDbl(txtPhysicalStock.Value.Trim()) > CDbl(hdnQoh.Value.Trim()) Then
                        _StoreDtoList.ItemType = "E"
                    Else

                        _StoreDtoList.ItemType = "S"
                    End If
                End If

                _StoreDtoList.MhCode = Session("HoCode")
                _StoreDtoList.Mrp = CDbl(txtMrpValue.Value.Trim())
                _StoreDtoList.MrpType = cmbMrpType.SelectedValue
                ' Pack and strip are parsed from hidden fields. Empty values make CDbl throw into
                ' the Catch.
                _StoreDtoList.Pack = CDbl(hdnPack.Value.Trim())
                If (txtPhysicalStock.Value <> "") Then
                    _StoreDtoList.PhysicalStock = CDbl(txtPhysicalStock.Value.Trim())
                End If

                _StoreDtoList.PurRate = CDbl(txtPurRate.Value.Trim())
                _StoreDtoList.PurType = cmbPurType.SelectedValue
                ' The quantity source follows the mode: the typed quantity for "N" and the
                ' read-only parameter quantity for "Y".
                If hdnStockAdjParam.Value = "N" Then
                    _StoreDtoList.Qty = CDbl(txtQty.Value.Trim())
                Else
                    _StoreDtoList.Qty = CDbl(txtParamQty.Value.Trim())

                End If
                _StoreDtoList.StcDesc = txtDescription.Value
                _StoreDtoList.StCode = Session("StoreCounter")
                _StoreDtoList.StkStoreCode = ""
                _StoreDtoList.StockSlNo = ""
                _StoreDtoList.Strip = CDbl(hdnStrip.Value.Trim())
                _StoreDtoList.SupplierCode = hidSupplier.Value.Trim()
                _StoreDtoList.TaxCode = hdnTaxCode.Value.Trim()
                _StoreDtoList.UserCode = Session("UserCode")
            Else
                ' New batch: no source document, serial "001", type "E" and QOH 0. Pack and strip
                ' come from the item master instead of hidden fields.
                Dim PackStrip As DataTable

                _StoreDtoList.ItcNew = "N"
                _StoreDtoList.ItemBatchNo = hidBatchCode.Value.Trim()
                _StoreDtoList.ItemCode = hidItemCode.Value.Trim()
                _StoreDtoList.ItemDocDate = DateTime.MinValue
                _StoreDtoList.ItemDocNo = ""
                _StoreDtoList.ItemDocType = ""
                If _genFun.ConvertToDate(txtExpDate.Value.Trim(), _StoreDtoList.ItemExpDate, "dd/MM/yyyy") = False Then
                    _genFun.RunScript(Me, "ShowError('Warning','Not a valid date ');", True)
                    txtExpDate.Focus()
                    Exit Sub
                End If
                _StoreDtoList.ItemSlNo = "001"
                _StoreDtoList.ItemType = "E"
                _StoreDtoList.MhCode = Session("HoCode")
                _StoreDtoList.Mrp = CDbl(txtMrpValue.Value.Trim())
                _StoreDtoList.MrpType = cmbMrpType.SelectedValue
                PackStrip = New PharmacyStoreBLL().GetPackStripQty(hidItemCode.Value.Trim())

                ' Pack and strip each fall back to 1 on their own. A row with pack 10 and a DBNull
                ' strip gives Pack 10 and Strip 1. A missing row gives 1 and 1.
                If IsNothing(PackStrip) = False And PackStrip.Rows.Count > 0 Then
                    If Not IsDBNull(PackStrip.Rows(0)("itn_pack")) Then
                        _StoreDtoList.Pack = CDbl(PackStrip.Rows(0)("itn_pack"))
                    Else
                        _StoreDtoList.Pack = 1
                    End If

                    If Not IsDBNull(PackStrip.Rows(0)("itn_strip")) Then
                        _StoreDtoList.Strip = CDbl(PackStrip.Rows(0)("itn_strip"))
                    Else
                        _StoreDtoList.Strip = 1
                    End If
                Else
                    _StoreDtoList.Pack = 1
                    _StoreDtoList.Strip = 1
                End If
                If txtPhysicalStock.Value <> "" Then
                    _StoreDtoList.PhysicalStock = CDbl(txtPhysicalStock.Value.Trim())
                End If
                ' A rate text that parses to NaN gets past the earlier checks, because every
                ' comparison with NaN is false. Here it is replaced by 0 before being stored.
                If (Double.IsNaN(CDbl(txtPurRate.Value.Trim()))) Then
                    txtPurRate.Value = 0
                    _StoreDtoList.PurRate = CDbl(txtPurRate.Value.Trim())
                Else
                    _StoreDtoList.PurRate = CDbl(txtPurRate.Value.Trim())
                End If

                _StoreDtoList.PurType = cmbPurType.SelectedValue
                _StoreDtoList.Qoh = 0
                If hdnStockAdjParam.Value = "N" Then
                    _StoreDtoList.Qty = CDbl(txtQty.Value.Trim())
                Else
                    _StoreDtoList.Qty = CDbl(txtParamQty.Value.Trim())

                End If
                _StoreDtoList.StcDesc = txtDescription.Value
                _StoreDtoList.StCode = Session("StoreCounter")
                _StoreDtoList.StkStoreCode = ""
                _StoreDtoList.StockSlNo = ""
                _StoreDtoList.SupplierCode = hidSupplier.Value.Trim()
                _StoreDtoList.TaxCode = hdnTaxCode.Value.Trim()
                _StoreDtoList.UserCode = Session("UserCode")
            End If

            Dim strHdrResult = New Object()
            ' Both branches save through the same call. Only a Boolean True counts as success. A
            ' Boolean False shows a generic error, and a non-Boolean result shows nothing.
            strHdrResult = New PharmacyStoreBLL().SaveStockAdjustment(_StoreDtoList, "S")
            If TypeOf strHdrResult Is Boolean Then
                If strHdrResult = True Then
                    'Success message
                    _genFun.RunScript(Me, "ShowError('Info','Data Saved Successfully')", False)

                    ClearAll()
                    txtItemDesc.Value = String.Empty
                    txtSupplier.Value = String.Empty
                    txtTax.Value = String.Empty
                    txtStatus.InnerHtml = ""
                    ' History is refilled after ClearAll, so it lists all items for the default
                    ' date window. The type selector then goes back to "E" and the rate fields are
                    ' locked again.
                    FillStockAdjustmentHistory()
                    DisabledValues()
                    cmbAdjType.Value = "E"
                Else
                    _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
                End If
            End If

        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            ' Unlike the other handlers, Save also tells the user that an error occurred after
            ' logging it.
            _genFun.RunScript(Me, "ShowError('Error','There is an Error')", False)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the "Cancel" command of a history row, whose command argument is the adjustment ID.
    ''' It loads the record and switches the form to a read-only view with Delete offered. It also
    ''' fills hdnStockAdjustmentCode, hdnItcNew and hdnDocNo/hdnDocType, which btnDelete_Click later
    ''' relies on. Other command names do nothing.
    ''' </summary>
    Protected Sub rptStockAdjustmentHistory_ItemCommand(source As Object, e As RepeaterCommandEventArgs) Handles rptStockAdjustmentHistory.ItemCommand
        Dim _dtChkDetail As New DataTable
        Try
            Select Case e.CommandName
                Case "Cancel"
                    _dtChkDetail = _PharmacyStoreBLL.GetStockAdjustmentByID(e.CommandArgument.ToString(), Session("StoreCounter"))
                    If IsNothing(_dtChkDetail) = False And _dtChkDetail.Rows.Count > 0 Then
                        ' The order matters. DisableControls locks everything, but
                        ' ParamDisabledControls re-enables the rate fields in quantity mode, so
                        ' those four fields are locked again explicitly below.
                        DisableControls()
                        If hdnStockAdjParam.Value = "Y" Then
                            ParamEnabledControls()
                        Else
                            ParamDisabledControls()
                        End If
                        DisabledShortControls()
                        cmbPurType.Enabled = False
                        txtPurRate.Disabled = True
                        cmbMrpType.Enabled = False
                        txtMrpValue.Disabled = True
                        ' The batch picker area is hidden while a saved record is shown; ClearAll
                        ' shows it again.
                        divViewBatch.Visible = False
                        txtDate.Text = _genFun.GetDateString(_dtChkDetail.Rows(0)("STD_DATE"), "dd/MM/yyyy")
                        txtItemDesc.Value = _dtChkDetail.Rows(0)("ITC_DESC")
                        hidItemCode.Value = _dtChkDetail.Rows(0)("IT_CODE")

                        isBatchRqd = hdnIsBatchRqd.Value
                        ' The batch text is filled only for batch-tracked items. A value other
                        ' than "Y" or "N" leaves the field as it was.
                        If (isBatchRqd = "Y") Then
                            txtBatchName.Value = _dtChkDetail.Rows(0)("ITC_BATCHNO")
                        ElseIf (isBatchRqd = "N") Then
                            txtBatchName.Value = ""
                        End If

                        txtExpDate.Value = _genFun.GetDateString(_dtChkDetail.Rows(0)("ITD_EXPDATE"), "dd/MM/yyyy")
                        cmbAdjType.Value = _dtChkDetail.Rows(0)("ITC_TYPE")
                        ' Any type other than "E" is labelled Short.
                        If _dtChkDetail.Rows(0)("ITC_TYPE") = "E" Then
                            spnAdjType.InnerText = "Excess"
                        Else
                            spnAdjType.InnerText = "Short"
                        End If
                        txtSupplier.Value = _dtChkDetail.Rows(0)("SUC_NAME")

                        If IsDBNull(_dtChkDetail.Rows(0)("STC_DESC")) Then
                            txtDescription.Value = ""
                        Else
                            txtDescription.Value = _dtChkDetail.Rows(0)("STC_DESC")
                        End If

                        ' btnDelete_Click compares the physical stock in "Y" mode and the quantity
                        ' in "N" mode against the current stock row. Both values are taken from
                        ' this record.
                        txtPhysicalStock.Value = _dtChkDetail.Rows(0)("STN_PHYSICAL_STOCK")
                        txtTax.Value = _dtChkDetail.Rows(0)("TXC_DESC")
                        txtQty.Value = _dtChkDetail.Rows(0)("ITN_QTY")
                        txtParamQty.Value = _dtChkDetail.Rows(0)("ITN_QTY")
                        ' hdnQoh is set to the recorded quantity, not to the stock currently held.
                        hdnQoh.Value = _dtChkDetail.Rows(0)("ITN_QTY")
                        cmbMrpType.SelectedValue = _dtChkDetail.Rows(0)("ITC_MRPTYPE")
                        cmbPurType.SelectedValue = _dtChkDetail.Rows(0)("ITC_PURTYPE")
                        ' Rates are shown with InveDecimal places and digit grouping. With 2
                        ' places, 1234.5 becomes 1,234.50 under a culture that groups with commas.
                        txtPurRate.Value = FormatNumber(CDbl(_dtChkDetail.Rows(0)("ITN_PRATE")), InveDecimal, , , True)
                        txtMrpValue.Value = FormatNumber(CDbl(_dtChkDetail.Rows(0)("ITN_MRP")), InveDecimal, , , True)
                        If (IsDBNull(_dtChkDetail.Rows(0)("ITC_DOCNO"))) Then
                            hdnDocNo.Value = ""
                        Else
                            hdnDocNo.Value = _dtChkDetail.Rows(0)("ITC_DOCNO")
                        End If
                        If (IsDBNull(_dtChkDetail.Rows(0)("ITC_DOCTYPE"))) Then
                            hdnDocType.Value = ""
                        Else
                            hdnDocType.Value = _dtChkDetail.Rows(0)("ITC_DOCTYPE")
                        End If
                        ' Pack and strip are written to both label sets, so whichever layout is
                        ' visible shows them.
                        spnStrip.InnerText = _dtChkDetail.Rows(0)("ITN_STRIP")
                        spnStripParam.InnerText = _dtChkDetail.Rows(0)("ITN_STRIP")
                        spnPack.InnerText = _dtChkDetail.Rows(0)("ITN_PACK")
                        spnPackParam.InnerText = _dtChkDetail.Rows(0)("ITN_PACK")
                        ' ITC_NEW decides which stock row btnDelete_Click looks up before
                        ' cancelling.
                        hdnItcNew.Value = _dtChkDetail.Rows(0)("ITC_NEW")

                        hdnStockAdjustmentCode.Value = _dtChkDetail.Rows(0)("ST_SLNO")
                        ' Delete is hidden again for cancelled records and for records with a
                        ' verCount above zero. Only records that are neither cancelled nor
                        ' verified keep the Delete button that DisableControls showed.
                        If _dtChkDetail.Rows(0)("STC_CANCEL") = "Y" Then
                            txtStatus.InnerText = "Cancelled"
                            txtStatus.Style.Add("color", "red")
                            btnDelete.Visible = False
                        ElseIf _dtChkDetail.Rows(0)("verCount") > 0 Then
                            txtStatus.InnerText = "Verified"
                            txtStatus.Style.Add("color", "green")
                            btnDelete.Visible = False
                        Else
                            txtStatus.InnerText = ""
                        End If
                    End If
            End Select
        Catch ex As Exception
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Convert.ToInt32 on a Decimal rounds halves to the even neighbour, so 2.5 gives 2 and 3.5
    ''' gives 4.
    ''' </summary>
    Public Function ConvertInteger(ByVal x As Decimal) As Integer
        'Rounds defaults to .5 -> 0; 1.5 -> 2
        Return Convert.ToInt32(x)
    End Function
    Public Sub GetGRNbasedParameters()
        Dim _dtStoreParams As DataTable = New DataTable
        _dtStoreParams = New PharmacyStoreBLL().GetGRNbasedParameters(Trim(HttpContext.Current.Session("StoreCounter")))
    End Sub

    ''' <summary>
    ''' Convert.ToString maps Nothing and DBNull to an empty string. HtmlEncode then escapes HTML
    ''' special characters, so row data placed inside the single-quoted attributes and cells below
    ''' is written as text rather than markup.
    ''' </summary>
    Private Shared Function HtmlEnc(ByVal value As Object) As String
        Return HttpUtility.HtmlEncode(Convert.ToString(value))
    End Function

    ''' <summary>
    ''' Builds the batch picker for the selected item as an HTML table string and places it in
    ''' divNilStock. Rows whose expiry is before today are skipped. Each remaining row passes itself
    ''' to SetBatchItems on click and carries the batch's supplier, tax, rate, MRP, pack, strip and
    ''' document data in its attributes. Batch and expiry columns are filled only for batch-tracked
    ''' items.
    ''' </summary>
    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick

        Dim sBuild As New StringBuilder
        Try

            ' ShowBatchHistory() is registered before the lookup, so it is queued even when no
            ' rows come back.
            _genFun.RunScript(Me, "ShowBatchHistory();", True)
            Dim isBatchRqd, itemType As String
            Dim prate As Double
            Dim CountNo As Integer
            Dim _dtsearch As DataTable
            Dim dr As DataRow

            ' This local isBatchRqd shadows the page field. It comes from the item through the
            ' business layer, not from hdnIsBatchRqd.
            isBatchRqd = New PharmacyStoreBLL().GetIsBatchRequired(hidItemCode.Value)
            _dtsearch = New PharmacyStoreBLL().GetBatchHistory(Session("StoreCounter").ToString().Trim(), hidItemCode.Value)
            If _dtsearch.Rows.Count > 0 Then
                sBuild.AppendLine("<table style ='width:100%;margin-top:0px;color: Black;' cellpadding='3' cellspacing='0' class='RulledTable' >")
                sBuild.AppendLine("<thead class=''>")
                sBuild.AppendLine("<tr id='trhead'>")

                sBuild.AppendLine("<td>")
                sBuild.AppendLine("<b>Sl#</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("<td>")
                sBuild.AppendLine("<b>Batch#</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("<td>")
                sBuild.AppendLine("<b>Exp.Date</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("<td>")
                sBuild.AppendLine("<b>Supplier Name</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("<td style='text-align:right;'>")
                sBuild.AppendLine("<b>Qty</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("<td style='text-align:right;'>")
                sBuild.AppendLine("<b>P.Rate</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("<td style='text-align:right;'>")
                sBuild.AppendLine("<b>Mrp</b>")
                sBuild.AppendLine("</td>")

                sBuild.AppendLine("</tr>")
                sBuild.AppendLine("</thead>")
                ' itemType is set once before the loop and kept across rows. A row with a DBNull
                ' ITC_PURTYPE, or a code other than P, N or B, keeps the previous row's label.
                CountNo = 0
                prate = 0
                itemType = ""
                sBuild.AppendLine("<tbody>")
                For Each dr In _dtsearch.Rows
                    ' The expiry is compared with today's date at midnight. A batch expiring today
                    ' is still listed, one that expired yesterday is skipped, and a DBNull expiry
                    ' is kept.
                    If (Not IsDBNull(dr("ITD_EXPDATE"))) Then
                        If (CDate(dr("ITD_EXPDATE")) < DateTime.Now.Date) Then
                            Continue For
                        End If
                    End If

                    ' A DBNull rate becomes 0 in the data-rate attribute. data-prate further on
                    ' receives the raw value through HtmlEnc, which is empty for DBNull.
                    prate = IIf((Not IsDBNull(dr("ITN_PRATE"))), dr("ITN_PRATE"), 0)

                    If (Not IsDBNull(dr("ITC_PURTYPE"))) Then
                        Select Case dr("ITC_PURTYPE")
                            Case "P"
                                itemType = "Pack"
                            Case "N"
                                itemType = "No"
                            Case "B"
                                itemType = "Box"
                        End Select
                    End If

                    ' Only listed rows are counted. Serial numbers and tabindex therefore stay
                    ' consecutive when expired batches are skipped.
                    CountNo = CountNo + 1
                    ' The two row variants carry the same data attributes, except that only the
                    ' non-batch variant has an expDate attribute. Both add five hidden cells
                    ' holding batch, expiry, quantity, MRP to three decimals and supplier.
                    If (isBatchRqd = "N") Then
                        sBuild.AppendLine("<tr title='select' style='cursor:pointer;' class='trclass' tabindex='" & CountNo & "' onclick='SetBatchItems(this)' data-from='nilstk' data-taxper='" & HtmlEnc(dr("TXN_PURPER")) & "' data-rate='" & prate & "' batchNo='" & HtmlEnc(dr("ITC_BATCHNO")) & "' isBatchRqd='" & HtmlEnc(isBatchRqd) & "'expDate='" & HtmlEnc(_genFun.GetDateString(dr("ITD_EXPDATE"), "dd/MM/yyyy")) & "' data-sucode='" & HtmlEnc(dr("SU_CODE")) & "' data-qty='" & HtmlEnc(dr("ITN_QTY")) & "' data-doctype='" & HtmlEnc(dr("ITC_DOCTYPE")) & "'data-itemType='" & itemType & "' data-docno='" & HtmlEnc(dr("ITC_DOCNO")) & "' data-docdate='" & HtmlEnc(If(Not IsDBNull(dr("ITD_DOCDT")), New GenFunction().GetDateString(dr("ITD_DOCDT"), "dd/MM/yyyy"), "")) & "' data-itcslno='" & HtmlEnc(dr("ITC_SLNO")) & "' data-prate='" & HtmlEnc(dr("ITN_PRATE")) & "' data-purtype='" & HtmlEnc(dr("ITC_PURTYPE")) & "' data-mrptype='" & HtmlEnc(dr("ITC_MRPTYPE")) & "' data-mrp='" & HtmlEnc(dr("ITN_MRP")) & "' data-itnstrip='" & HtmlEnc(dr("ITN_STRIP")) & "' data-itnbox='" & HtmlEnc(dr("ITN_PACK")) & "' data-qtyinbx='" & HtmlEnc(dr("QtyInBox")) & "' data-origmrp='" & HtmlEnc(dr("ITN_ORIGINALMRP")) & "' data-txcode='" & HtmlEnc(dr("TX_CODE")) & "'  data-taxdesc='" & HtmlEnc(dr("TXC_DESC")) & "' data-salper='" & HtmlEnc(dr("TXN_SALPER")) & "' data-supplier='" & HtmlEnc(dr("SUC_NAME")) & "' ><td style='display:none;'>" & HtmlEnc(dr("ITC_BATCHNO")) & "</td><td style='display:none;'>" & HtmlEnc(If(Not IsDBNull(dr("ITD_EXPDATE")), New GenFunction().GetDateString(dr("ITD_EXPDATE"), "dd/MM/yyyy"), "")) & "</td><td style='display:none;'>" & HtmlEnc(dr("ITN_QTY")) & "</td><td style='display:none;'>" & HtmlEnc(FormatNumber(dr("ITN_MRP"), 3)) & "</td><td style='display:none;'>" & HtmlEnc(dr("SUC_NAME")) & "</td>")
                    ElseIf (isBatchRqd = "Y") Then
                        sBuild.AppendLine("<tr title='select' style='cursor:pointer;' class='trclass' tabindex='" & CountNo & "' onclick='SetBatchItems(this)' data-from='nilstk' data-taxper='" & HtmlEnc(dr("TXN_PURPER")) & "' data-rate='" & prate & "' batchNO='" & HtmlEnc(dr("ITC_BATCHNO")) & "' isBatchRqd='" & HtmlEnc(isBatchRqd) & "' data-sucode='" & HtmlEnc(dr("SU_CODE")) & "' data-qty='" & HtmlEnc(dr("ITN_QTY")) & "' data-doctype='" & HtmlEnc(dr("ITC_DOCTYPE")) & "'data-itemType='" & itemType & "' data-docno='" & HtmlEnc(dr("ITC_DOCNO")) & "' data-docdate='" & HtmlEnc(If(Not IsDBNull(dr("ITD_DOCDT")), New GenFunction().GetDateString(dr("ITD_DOCDT"), "dd/MM/yyyy"), "")) & "' data-itcslno='" & HtmlEnc(dr("ITC_SLNO")) & "' data-prate='" & HtmlEnc(dr("ITN_PRATE")) & "' data-purtype='" & HtmlEnc(dr("ITC_PURTYPE")) & "' data-mrptype='" & HtmlEnc(dr("ITC_MRPTYPE")) & "' data-mrp='" & HtmlEnc(dr("ITN_MRP")) & "' data-itnstrip='" & HtmlEnc(dr("ITN_STRIP")) & "' data-itnbox='" & HtmlEnc(dr("ITN_PACK")) & "' data-qtyinbx='" & HtmlEnc(dr("QtyInBox")) & "' data-origmrp='" & HtmlEnc(dr("ITN_ORIGINALMRP")) & "' data-txcode='" & HtmlEnc(dr("TX_CODE")) & "'  data-taxdesc='" & HtmlEnc(dr("TXC_DESC")) & "' data-salper='" & HtmlEnc(dr("TXN_SALPER")) & "' data-supplier='" & HtmlEnc(dr("SUC_NAME")) & "' ><td style='display:none;'>" & HtmlEnc(dr("ITC_BATCHNO")) & "</td><td style='display:none;'>" & HtmlEnc(If(Not IsDBNull(dr("ITD_EXPDATE")), New GenFunction().GetDateString(dr("ITD_EXPDATE"), "dd/MM/yyyy"), "")) & "</td><td style='display:none;'>" & HtmlEnc(dr("ITN_QTY")) & "</td><td style='display:none;'>" & HtmlEnc(FormatNumber(dr("ITN_MRP"), 3)) & "</td><td style='display:none;'>" & HtmlEnc(dr("SUC_NAME")) & "</td>")
                    End If


                    sBuild.AppendLine("<td class='setfont'>")
                    sBuild.AppendLine(CountNo)
                    sBuild.AppendLine("</td>")


                    If (isBatchRqd = "N") Then
                        ' Non-batch items get blank batch and expiry cells, so each row still has
                        ' seven visible cells matching the seven header cells.
                        sBuild.AppendLine("<td class='setfont'>" & " " & "</td>")
                        sBuild.AppendLine("<td class='setfont'>" & " " & "</td>")
                    ElseIf (isBatchRqd = "Y") Then
                        sBuild.AppendLine("<td class='setfont'>")
                        sBuild.AppendLine(HtmlEnc(StrConv(If(Not IsDBNull(dr("ITC_BATCHNO")), dr("ITC_BATCHNO"), ""), VbStrConv.Uppercase)))
                        sBuild.AppendLine("</td>")

                        sBuild.AppendLine("<td class='setfont'>")
                        sBuild.AppendLine(HtmlEnc(StrConv(If(Not IsDBNull(_genFun.GetDateString(dr("ITD_EXPDATE"), "dd/MM/yyyy")), _genFun.GetDateString(dr("ITD_EXPDATE"), "dd/MM/yyyy"), ""), VbStrConv.ProperCase)))
                        sBuild.AppendLine("</td>")
                    End If


                    sBuild.AppendLine("<td class='setfont'>")
                    sBuild.AppendLine(HtmlEnc(StrConv(If(Not IsDBNull(dr("SUC_NAME")), dr("SUC_NAME"), ""), VbStrConv.Uppercase)))
                    sBuild.AppendLine("</td>")

                    sBuild.AppendLine("<td style='text-align:right;' class='setfont'>")
                    sBuild.AppendLine(HtmlEnc(If(Not IsDBNull(dr("ITN_QTY")), dr("ITN_QTY"), "")))
                    sBuild.AppendLine("</td>")

                    sBuild.AppendLine("<td style='text-align:right;' class='setfont'>")
                    ' Rates use InveDecimal places. A DBNull purchase rate shows as 0.00 and a
                    ' DBNull MRP shows blank.
                    sBuild.AppendLine(If(Not IsDBNull(dr("ITN_PRATE")), FormatNumber(CDbl(dr("ITN_PRATE")), InveDecimal, , , True), "0.00"))
                    sBuild.AppendLine("</td>")

                    sBuild.AppendLine("<td style='text-align:right;' class='setfont'>")
                    sBuild.AppendLine(If(Not IsDBNull(dr("ITN_MRP")), FormatNumber(CDbl(dr("ITN_MRP")), InveDecimal, , , True), ""))
                    sBuild.AppendLine("</td>")
                    sBuild.AppendLine("</tr>")
                Next
                sBuild.AppendLine("</tbody>")
                sBuild.AppendLine("</table>")
                ' The string is assigned as InnerHtml and written out unchanged, which is why the
                ' row values were passed through HtmlEnc.
                divNilStock.InnerHtml = sBuild.ToString
            Else
                ' An empty result clears any earlier picker content and warns that no data was
                ' found.
                divNilStock.InnerHtml = ""
                _genFun.RunScript(Me, "ShowError('Warning','No Data Found')", True)
            End If

        Catch ex As Exception

            ' Failures while building the table are only logged. The picker keeps whatever it
            ' showed before this request.
            Dim _genFun As New GenFunction
            _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")

        End Try
    End Sub

End Class
