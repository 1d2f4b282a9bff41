Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' Page class for StoreStockAdjustment.aspx. It builds the whole control tree in code and
    ''' assigns the control fields it inherits from PharmacyStore_StoreStockAdjustment.
    ''' </summary>
    Public Class pharmacystore_storestockadjustment_aspx
        Inherits Global.PharmacyStore_StoreStockAdjustment
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' These are shared across all requests in the application domain. The first instance fills
        ''' them and later instances reuse them.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Each request gets a new page object, so this runs on every request. Only the first
        ''' object to get here fills the shared fields below.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' This is per-instance state, so it is set outside the shared block. Later path
            ' resolution on this object reads it on every request, including requests after the
            ' first.
            Me.AppRelativeVirtualPath = "~/PharmacyStore/StoreStockAdjustment.aspx"
            ' Nothing locks this check. Two first requests arriving together may both run the
            ' block. Each reads and wraps the same inputs, and the flag is set only after both
            ' shared fields are assigned.
            If Not __initialized Then
                ' This must be filled before any instance reaches FrameworkInitialize.
                ' SetStringResourcePointer there hands this object to every
                ' WriteUTF8ResourceString and CreateResourceBasedLiteralControl call, and each of
                ' those reads a slice by offset and length.
                __stringResource = Me.ReadStringResource()
                ' The (1) is the upper bound, so the array holds two paths.
                Dim dependencies(1) As String
                ' Both paths are app-relative with the tilde, in the same form as
                ' AppRelativeVirtualPath above.
                dependencies(0) = "~/PharmacyStore/StoreStockAdjustment.aspx"
                dependencies(1) = "~/PharmacyStore/StoreStockAdjustment.aspx.vb"
                ' Registering both files means a change to either one causes the page to be
                ' rebuilt on its next request.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' The flag is set last, so within one thread an instance that sees True finds both
                ' the resource object and the dependency list already assigned.
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False means Page_Load and similar methods are not wired by name. Handlers in
        ''' the base class run only through Handles clauses or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the head's title element. It must stay the first control added to the head,
        ''' because the head's render method writes child 0 before anything else.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            Dim headTitle As New HtmlTitle()
            Dim parser As IParserAccessor = headTitle
            ' The literal becomes the title's only child. HtmlTitle writes its children between
            ' the title tags, so "Opening Stock" is the caption the browser shows for the window
            ' or tab.
            parser.AddParsedSubObject(New LiteralControl("Opening Stock"))
            Return headTitle
        End Function

        ''' <summary>
        ''' Builds child 1 of the head. The render method writes this first stylesheet link straight
        ''' after the title and before any resource slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As New HtmlLink()
            ' The browser resolves this relative href against the page's own URL, so "../" climbs
            ' from the PharmacyStore folder to the application root. Moving the page to another
            ' folder depth changes what every link here points to.
            link.Href = "../css/EMRStyle.css"
            ' HtmlLink exposes Href as its typed property. rel and type go through the attribute
            ' accessor instead, and the link writes them out verbatim as attributes.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Child 2 of the head. It is the last control written before the first resource slice of
        ''' fixed head markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Child 3 of the head. It is the first control written after the first resource slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            ' The path names a jQuery UI theme file. It must match the deployed folder and file
            ' name exactly, including on servers that treat path case as significant.
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Child 4 of the head. The render method writes it right after child 3 and before the
        ''' second resource slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/NSStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Child 5 of the head. It follows the second resource slice in the output.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery-DT-pagination.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Child 6, the last head child. After it the render method writes only resource slices and
        ''' runtime values, with no further child controls.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/Store.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            ' This head does not render its children in plain order. The render method set below
            ' interleaves them with fixed markup.
            Dim head As New HtmlHead("head")
            ' Each AddParsedSubObject call appends to the head's Controls collection in call
            ' order. That order is what gives the title index 0 and the links indexes 1 to 6.
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(__BuildControl__control3())
            parser.AddParsedSubObject(__BuildControl__control4())
            parser.AddParsedSubObject(__BuildControl__control5())
            parser.AddParsedSubObject(__BuildControl__control6())
            parser.AddParsedSubObject(__BuildControl__control7())
            parser.AddParsedSubObject(__BuildControl__control8())
            parser.AddParsedSubObject(__BuildControl__control9())
            ' From here on the head renders through __Render__control2, which addresses children
            ' by index.
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control2))
            ' HtmlHead registers itself as the page's header during its init, and a page accepts
            ' only one server-side head. This is the only HtmlHead built into the tree.
            Return head
        End Function

        ''' <summary>
        ''' Render delegate for the head. It receives the writer and, as parameterContainer, the
        ''' head control itself. It writes all of the head's inner output as one fixed sequence of
        ''' child controls, resource slices and runtime values, while the HtmlHead still writes its
        ''' own opening and closing tags.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Child indexes follow the order the children were added in __BuildControl__control2.
            ' Index 0 is the title and 1 to 6 are the six stylesheet links. Inserting or
            ' reordering a head child moves every index used here.
            parameterContainer.Controls(0).RenderControl(__w)
            ' Child 1 is the first stylesheet link. Children 1 and 2 come straight after the
            ' title, with nothing between them.
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            ' The head's fixed markup comes from the page's resource block by offset and length,
            ' written between child controls. The slices run back to back: 0+349=349 and
            ' 349+283=632. Each offset is the previous offset plus its length, so changing one
            ' length shifts every later slice.
            Me.WriteUTF8ResourceString(__w, 0, 349, True)
            ' Children 3 and 4 follow the first resource slice, so that slice lands between the
            ' second and third stylesheet links in the output.
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            Me.WriteUTF8ResourceString(__w, 349, 283, True)
            ' Children 5 and 6 are the last two links. They sit between the second slice and the
            ' long third slice.
            parameterContainer.Controls(5).RenderControl(__w)
            parameterContainer.Controls(6).RenderControl(__w)
            ' This third slice starts at 632 and runs 6748 long, making it the longest in the
            ' head. The Session write below continues straight after its last character.
            Me.WriteUTF8ResourceString(__w, 632, 6748, True)
            ' The Session value is written as-is into the inline script, four times between
            ' resource slices. A missing session entry writes nothing, so the script then sees an
            ' empty store value.
            __w.Write(Session("StoreCounter"))
            ' The fragment opens with "';", which closes the quoted string the Session value was
            ' written into. It then starts a line beginning with //, so the request line it
            ' carries is commented out. The quote left open at its end is also inside that
            ' comment.
            __w.Write("';" & vbCrLf & "                            //RequestUrl = ""PharmacyStoreAjaxRequest.aspx?ReqType=PS_GetBatches&Word="" + escape(sCurWord) + ""&ItemCode="" + $('#hidItemCode').val() + ""&StoreCode="" + '")
            ' This second Session write falls on the commented-out line after its trailing quote.
            ' It has effect on the script only from the point where a later slice ends that line.
            __w.Write(Session("StoreCounter"))
            ' 7380 is 632+6748, where the previous slice ended. The Session and InveDecimal writes
            ' in between take no resource bytes, so the offsets keep counting only slice lengths.
            Me.WriteUTF8ResourceString(__w, 7380, 887, True)
            ' Third Session write. It sits between the slice ending at 7380+887=8267 and the slice
            ' starting there.
            __w.Write(Session("StoreCounter"))
            ' 8267 is where the previous slice ended: 7380 plus its length of 887.
            Me.WriteUTF8ResourceString(__w, 8267, 301, True)
            ' Fourth and last Session write in the head. The offsets around it again count only
            ' slice lengths, not the value written.
            __w.Write(Session("StoreCounter"))
            ' 8267+301 gives the 8568 start. This slice runs to 8568+6722=15290, the offset just
            ' after the first InveDecimal write.
            Me.WriteUTF8ResourceString(__w, 8568, 6722, True)
            ' InveDecimal becomes the digit count the script hands to toFixed, written inside
            ' quotes. JavaScript converts it back to a number. Non-numeric text counts as 0
            ' digits, and a number outside toFixed's range throws a RangeError.
            __w.Write(InveDecimal)
            ' 15290+294 gives 15584, the next offset. The second InveDecimal write follows this
            ' slice.
            Me.WriteUTF8ResourceString(__w, 15290, 294, True)
            __w.Write(InveDecimal)
            ' 15584+11044=26628. This long slice comes before two InveDecimal writes that have
            ' only a short fixed fragment between them.
            Me.WriteUTF8ResourceString(__w, 15584, 11044, True)
            ' The third InveDecimal value fills a quoted toFixed argument left open before it. The
            ' fragment on the next line then closes that quote and call with "');".
            __w.Write(InveDecimal)
            ' After this fragment the script reads PurchRate = parseFloat(PurchRate).toFixed('N',
            ' where N is the fourth InveDecimal value. If PurchRate is blank or not numeric,
            ' parseFloat gives NaN, and NaN.toFixed returns the text "NaN".
            __w.Write("');" & vbCrLf & "            PurchRate = parseFloat(PurchRate).toFixed('")
            __w.Write(InveDecimal)
            ' 26628+5415=32043. That is the start offset of the head's last slice, written after
            ' the MrpValue line below.
            Me.WriteUTF8ResourceString(__w, 26628, 5415, True)
            ' The fifth InveDecimal value is followed by "'));". That closes its quote, its
            ' toFixed call and one enclosing call.
            __w.Write(InveDecimal)
            ' The script selects cmbMrpType and txtMrpValue by id, so these controls must keep
            ' rendering with exactly these ids.
            __w.Write("'));" & vbCrLf & vbCrLf & "            $('#cmbMrpType').val($(tr).attr('data-mrptype'));" & vbCrLf & vbCrLf & "            var MrpValue = $(tr).attr('data-mrp');" & vbCrLf & "            $('#txtMrpValue').val(parseFloat(MrpValue).toFixed('")
            ' The sixth value fills the toFixed quote opened for MrpValue. With InveDecimal 2 and
            ' data-mrp "12.5", txtMrpValue gets "12.50". A row with no data-mrp attribute gives
            ' parseFloat(undefined), which is NaN, so the box shows "NaN".
            __w.Write(InveDecimal)
            ' 32043+8472=40515, which is where the first body literal in tdAdjType starts. The
            ' head and body read one continuous resource block.
            Me.WriteUTF8ResourceString(__w, 32043, 8472, True)
        End Sub

        ''' <summary>
        ''' Builds the page's ScriptManager. ASP.NET AJAX allows only one per page, and the
        ''' UpdateProgress and UpdatePanel below both depend on it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ' Assigning the field before the control is returned lets code typed against the base
            ' class reach this instance by its field name.
            ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' This is plain markup only. The message can't be changed from the server without
            ' editing this string.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"">" & vbCrLf & "                Processing.. Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            ' With no AssociatedUpdatePanelID, this shows during any async postback on the page,
            ' after its default 500 ms delay.
            Dim progress As New UpdateProgress()
            divLoadMessage = progress
            ' CompiledTemplateBuilder wraps the method as an ITemplate. When the UpdateProgress
            ' instantiates its template, it calls __BuildControl__control10 with its own container
            ' as the argument.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            progress.ID = "divLoadMessage"
            Return progress
        End Function

        ''' <summary>
        ''' Builds the hidden button that the two async triggers include by the ID btnSearch. The ID
        ''' and the ServerClick event must stay in step with that trigger.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSearch() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnSearch = button
            ' A button-type input does not submit the form when clicked. Any postback from it has
            ' to be started through script.
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnSearch"
            ' Hidden with display:none, so a user cannot click it. Only script can raise its
            ' ServerClick, which the panel treats as an async trigger.
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        ''' <summary>
        ''' Builds the first of five Prev* hidden inputs. On postback an HtmlInputHidden reloads
        ''' Value from the posted form, so whatever script writes into it reaches the server on the
        ''' next request.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPrevTaxCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPrevTaxCode = hidden
            ' HtmlInputHidden already carries type hidden. This attribute sets the same value
            ' again and changes nothing in the output.
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPrevTaxCode"
            Return hidden
        End Function

        ''' <summary>
        ''' This has the same posted round trip as hdnPrevTaxCode: the value rendered or written by
        ''' script comes back as Value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPrevSupCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPrevSupCode = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPrevSupCode"
            Return hidden
        End Function

        ''' <summary>
        ''' The value is held only as text. Nothing in this file parses it, so any date format it
        ''' holds is whatever its writer used.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPrevExpDate() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPrevExpDate = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPrevExpDate"
            Return hidden
        End Function

        ''' <summary>
        ''' Another text-only hidden value. Its number format is whatever the writer used, since it
        ''' is not formatted or parsed here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPrevRate() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPrevRate = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPrevRate"
            Return hidden
        End Function

        ''' <summary>
        ''' This follows the same pattern as hdnPrevRate and posts back as plain text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPrevMrp() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPrevMrp = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPrevMrp"
            Return hidden
        End Function

        ''' <summary>
        ''' First of four hidden buttons that script presses. Unlike btnSearch it has no explicit
        ''' trigger. It sits inside the panel content, though, so under the panel's default
        ''' ChildrenAsTriggers setting its postback is still partial.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnEnableControls() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnEnableControls = button
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnEnableControls"
            ' Hidden like btnSearch, so only script can press it.
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        ''' <summary>
        ''' This uses the same hidden-button pattern as btnEnableControls. The display:none style
        ''' keeps it off screen, so only script can fire it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnDisableShortControls() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnDisableShortControls = button
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnDisableShortControls"
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        ''' <summary>
        ''' This is another script-only hidden button, inside the panel content like the others.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnEnableShortControls() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnEnableShortControls = button
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnEnableShortControls"
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        ''' <summary>
        ''' The last of the four script-only buttons in divStockAdjustment.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnDisableControls() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnDisableControls = button
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnDisableControls"
            CType(button, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return button
        End Function

        ''' <summary>
        ''' The decimal setting travels as text in this hidden input. Nothing here converts it to a
        ''' number.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnQtyDecimal() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnQtyDecimal = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnQtyDecimal"
            Return hidden
        End Function

        ''' <summary>
        ''' The ID is set before the type attribute here, the reverse of the earlier hidden fields.
        ''' The order makes no difference to the rendered input.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDocNo() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDocNo = hidden
            hidden.ID = "hdnDocNo"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' The date is held as posted text. It goes through no date parsing on this page object.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDocDate() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDocDate = hidden
            hidden.ID = "hdnDocDate"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' This is the posted counterpart of spnStrip. A span's text never posts back, so only this
        ''' hidden value carries the strip count to the server.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnStrip() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnStrip = hidden
            hidden.ID = "hdnStrip"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' This is the posted counterpart of spnPack, for the same reason as hdnStrip.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnPack() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPack = hidden
            hidden.ID = "hdnPack"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' A text-only key held with the document fields and posted with the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnItcSlNo() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnItcSlNo = hidden
            hidden.ID = "hdnItcSlNo"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' Like hdnDocNo, this holds its value as posted text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDocType() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDocType = hidden
            hidden.ID = "hdnDocType"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' The ID and type attribute are set in the same order as the document fields above it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnStockAdjParam() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnStockAdjParam = hidden
            hidden.ID = "hdnStockAdjParam"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' This is posted with the rest of divStockAdjustment's state on each submit.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnStockAdjustmentCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnStockAdjustmentCode = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnStockAdjustmentCode"
            Return hidden
        End Function

        ''' <summary>
        ''' This is a text flag or key whose meaning this file does not use. It posts with the
        ''' panel's form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnItcNew() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnItcNew = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnItcNew"
            Return hidden
        End Function

        ''' <summary>
        ''' This posts back beside hdnItcNew, as text only.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnNewBatch() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnNewBatch = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnNewBatch"
            Return hidden
        End Function

        ''' <summary>
        ''' A hidden text value that posts back without any server formatting.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnSupItem() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnSupItem = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnSupItem"
            Return hidden
        End Function

        ''' <summary>
        ''' The value arrives as text. The repeater bindings in this page treat a batch-required
        ''' flag as set only when it equals exactly "Y".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnIsBatchRqd() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnIsBatchRqd = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnIsBatchRqd"
            Return hidden
        End Function

        ''' <summary>
        ''' Holds the page's hidden state: the Prev* values, the hidden buttons for script, and the
        ''' document and item keys. All of it posts with the form inside the update panel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivStockAdjustment() As HtmlGenericControl
            ' The order in which children are added below is also their render order inside the
            ' div.
            Dim div As New HtmlGenericControl("div")
            divStockAdjustment = div
            ' TemplateControl points at this page, so the div resolves its template source
            ' directory, which relative URLs depend on, from the page's folder.
            div.TemplateControl = Me
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 100%")
            div.ID = "divStockAdjustment"
            Dim parser As IParserAccessor = div
            ' The whitespace literals are real child controls. Positions in this div's Controls
            ' collection count them, so btnSearch is child 1, not child 0.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlbtnSearch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnPrevTaxCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnPrevSupCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnPrevExpDate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                         "))
            parser.AddParsedSubObject(__BuildControlhdnPrevRate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                         "))
            parser.AddParsedSubObject(__BuildControlhdnPrevMrp())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlbtnEnableControls())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlbtnDisableShortControls())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlbtnEnableShortControls())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlbtnDisableControls())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnQtyDecimal())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnDocNo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnDocDate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnStrip())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnPack())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnItcSlNo())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnDocType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnStockAdjParam())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnStockAdjustmentCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnItcNew())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnNewBatch())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnSupItem())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
            parser.AddParsedSubObject(__BuildControlhdnIsBatchRqd())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            ' The div ends with a whitespace literal and its own closing tag. No resource slice is
            ' read inside this div.
            Return div
        End Function

        ''' <summary>
        ''' Builds the item description input. Turning autocomplete off keeps the browser's list of
        ''' saved entries from appearing under the box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtItemDesc() As HtmlInputText
            Dim input As New HtmlInputText()
            txtItemDesc = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtItemDesc"
            CType(input, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            ' Mandatory is only a class name. No server code in this file reads it or checks that
            ' the box is filled.
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return input
        End Function

        ''' <summary>
        ''' Holds the chosen item's code next to the description box. The commented-out request line
        ''' in the head script reads it by the id hidItemCode.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidItemCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidItemCode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidItemCode"
            Return hidden
        End Function

        ''' <summary>
        ''' Builds the batch input. The MaxLength below and the Mandatory class both act only in the
        ''' browser.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtBatchName() As HtmlInputText
            Dim input As New HtmlInputText()
            txtBatchName = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtBatchName"
            CType(input, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 75%;")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            ' This limits typing to 15 characters in the browser. The control does not enforce the
            ' limit on the server.
            input.MaxLength = 15
            ' A tabindex of 0 keeps the box in the normal document tab order instead of moving it
            ' ahead.
            CType(input, IAttributeAccessor).SetAttribute("tabindex", "0")
            Return input
        End Function

        ''' <summary>
        ''' Hidden companion of txtBatchName, posted with it on every submit of the panel's form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidBatchCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidBatchCode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidBatchCode"
            Return hidden
        End Function

        ''' <summary>
        ''' Floats right inside the batch cell. Its img is plain markup inside a literal, not a
        ''' server control, so clicking it has no server event.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivViewBatch() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divViewBatch = div
            div.TemplateControl = Me
            div.ID = "divViewBatch"
            CType(div, IAttributeAccessor).SetAttribute("style", "float: right; margin-right: 6.5%; position: static;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <img src=""../img/search.png"" class=""NewButton"" style=""padding: 1px; top: 5px;"" id=""imgViewbatch"" title=""View"" />" & vbCrLf & "                                        "))
            Return div
        End Function

        ''' <summary>
        ''' Builds an ImageButton that is created and configured on the server even though its
        ''' markup ends up inside an HTML comment.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlimgViewbatch() As ImageButton
            Dim imageButton As New ImageButton()
            imgViewbatch = imageButton
            imageButton.TemplateControl = Me
            ' ApplyStyleSheetSkin applies the page's style sheet theme skin, if there is one,
            ' before the properties below. The values set explicitly here therefore override the
            ' skin.
            imageButton.ApplyStyleSheetSkin(Me)
            imageButton.ImageUrl = "../img/ViewRecord.png"
            CType(imageButton, IAttributeAccessor).SetAttribute("Class", "NewButton")
            CType(imageButton, IAttributeAccessor).SetAttribute("Style", "padding: 1px;top: 5px;")
            imageButton.ID = "imgViewbatch"
            ' On a click, "Cancel" would be passed as the command name in the Command event
            ' arguments.
            imageButton.CommandName = "Cancel"
            imageButton.ToolTip = "View"
            Return imageButton
        End Function

        ''' <summary>
        ''' Builds a server TextBox for the document date, while the inputs around it are HTML
        ''' controls.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDate() As TextBox
            Dim textBox As New TextBox()
            txtDate = textBox
            textBox.TemplateControl = Me
            ' The skin is applied first and the explicit settings below override it, as with the
            ' other web controls on this page.
            textBox.ApplyStyleSheetSkin(Me)
            textBox.ID = "txtDate"
            ' The calendar is given the id with the DoctorContentPlaceHolder_ prefix. The picker
            ' only finds the box if its rendered id matches that string.
            CType(textBox, IAttributeAccessor).SetAttribute("onclick", "javascript:NewCal('DoctorContentPlaceHolder_txtDate','ddmmyyyy')")
            ' A read-only TextBox ignores its posted value on the server, so a date the calendar
            ' writes into the box does not reach Text on postback.
            textBox.ReadOnly = True
            ' W100, Mandatory and TimeClass are class names only and carry no server behaviour
            ' here.
            CType(textBox, IAttributeAccessor).SetAttribute("class", "W100 Mandatory TimeClass")
            ' The placeholder shows the dd/mm/yyyy pattern, the same one the 'ddmmyyyy' code
            ' passed to NewCal asks for.
            CType(textBox, IAttributeAccessor).SetAttribute("placeholder", "dd/mm/yyyy")
            CType(textBox, IAttributeAccessor).SetAttribute("Style", "width: 95%")
            Return textBox
        End Function

        ''' <summary>
        ''' Builds the supplier input. Its width and Mandatory class are set as plain attributes.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtSupplier() As HtmlInputText
            Dim input As New HtmlInputText()
            txtSupplier = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            input.ID = "txtSupplier"
            CType(input, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return input
        End Function

        ''' <summary>
        ''' Hidden companion of txtSupplier, posted alongside it with each submit of the form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidSupplier() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidSupplier = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            CType(hidden, IAttributeAccessor).SetAttribute("style", "width: 40%;")
            hidden.ID = "hidSupplier"
            Return hidden
        End Function

        ''' <summary>
        ''' Builds the tax input. It is paired with hdnTaxCode below in the same cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtTax() As HtmlInputText
            Dim input As New HtmlInputText()
            txtTax = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            input.ID = "txtTax"
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return input
        End Function

        ''' <summary>
        ''' Hidden companion of txtTax. Its Value posts back together with the text box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnTaxCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnTaxCode = hidden
            hidden.TemplateControl = Me
            hidden.ID = "hdnTaxCode"
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            Return hidden
        End Function

        ''' <summary>
        ''' This box has no calendar onclick and is not read-only, so the expiry date is typed by
        ''' hand and posts as free text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtExpDate() As HtmlInputText
            Dim input As New HtmlInputText()
            txtExpDate = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtExpDate"
            CType(input, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            Return input
        End Function

        ''' <summary>
        ''' The span gets no child content here, so it renders empty until its InnerText or
        ''' InnerHtml is set.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlspnParamQty() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnParamQty = span
            span.ID = "spnParamQty"
            Return span
        End Function

        ''' <summary>
        ''' First cell of trStock. It holds only spnParamQty between whitespace literals.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlspnParamQty())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return cell
        End Function

        ''' <summary>
        ''' Builds the physical stock input. Its MaxLength of 10 limits typing in the browser only.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPhysicalStock() As HtmlInputText
            Dim input As New HtmlInputText()
            txtPhysicalStock = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtPhysicalStock"
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 75%;")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            input.MaxLength = 10
            Return input
        End Function

        ''' <summary>
        ''' A div floated left that holds txtPhysicalStock. It shares its cell with tdQty, which
        ''' also floats left.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdParamStockQty() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            tdParamStockQty = div
            div.ID = "tdParamStockQty"
            CType(div, IAttributeAccessor).SetAttribute("style", "float:left;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControltxtPhysicalStock())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return div
        End Function

        ''' <summary>
        ''' Builds the quantity input that sits beside the pack and strip counts.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtQty() As HtmlInputText
            Dim input As New HtmlInputText()
            txtQty = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtQty"
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 75%;")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            ' The handler's return value decides the key. When numOnly returns false, the browser
            ' drops the keystroke.
            CType(input, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspnStrip() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnStrip = span
            span.ID = "spnStrip"
            Dim parser As IParserAccessor = span
            ' Both pack spans start at 1, so the quantity row reads "1 x 1" until an item fills
            ' them.
            parser.AddParsedSubObject(New LiteralControl("1"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspnPack() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnPack = span
            span.ID = "spnPack"
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("1"))
            Return span
        End Function

        ''' <summary>
        ''' Floated right of txtQty, this shows the counts as "strip x pack". The x between them is
        ''' plain markup with its own id, not a server control.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivSpnPackStrip() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divSpnPackStrip = div
            div.ID = "divSpnPackStrip"
            CType(div, IAttributeAccessor).SetAttribute("style", "float:right;width: 15%;margin-top: 5px;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControlspnStrip())
            parser.AddParsedSubObject(New LiteralControl(" <span id=""spnPackStrip"">x</span> "))
            parser.AddParsedSubObject(__BuildControlspnPack())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return div
        End Function

        ''' <summary>
        ''' A div floated left that holds txtQty and the pack and strip display.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdQty() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            tdQty = div
            div.ID = "tdQty"
            CType(div, IAttributeAccessor).SetAttribute("style", "float:left;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControltxtQty())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                              "))
            parser.AddParsedSubObject(__BuildControldivSpnPackStrip())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return div
        End Function

        ''' <summary>
        ''' Second cell of trStock. Both of its divs float left, so they sit on one line when the
        ''' cell is wide enough.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltdParamStockQty())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltdQty())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                      " & vbCrLf & "                                    "))
            Return cell
        End Function

        ''' <summary>
        ''' A ListItem posts its Value and shows its Text, so "E" is what reaches the server when
        ''' Excess is picked.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As ListItem
            Dim item As New ListItem()
            item.Value = "E"
            item.Text = "Excess"
            Return item
        End Function

        ''' <summary>
        ''' Short posts as "S". These two codes are the same ones the history grid maps back to
        ''' Excess and Short.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As ListItem
            Dim item As New ListItem()
            item.Value = "S"
            item.Text = "Short"
            Return item
        End Function

        ''' <summary>
        ''' Builds the adjustment type list. An HtmlSelect posts the selected option's value, here E
        ''' or S.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlcmbAdjType() As HtmlSelect
            Dim selectBox As New HtmlSelect()
            cmbAdjType = selectBox
            selectBox.ID = "cmbAdjType"
            CType(selectBox, IAttributeAccessor).SetAttribute("style", "width:99%;")
            Dim parser As IParserAccessor = selectBox
            ' Excess ("E") is added first, so it is the selected option on a fresh page.
            parser.AddParsedSubObject(__BuildControl__control16())
            parser.AddParsedSubObject(__BuildControl__control17())
            Return selectBox
        End Function

        ''' <summary>
        ''' Wraps cmbAdjType between a resource slice and a literal that writes &lt;/td&gt;. That
        ''' end tag closes a cell the slice opens, so the two must be edited together.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdAdjType() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            tdAdjType = div
            div.ID = "tdAdjType"
            Dim parser As IParserAccessor = div
            ' Offset 40515 continues straight after the head's last slice, which ended at
            ' 32043+8472.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(40515, 279, True))
            parser.AddParsedSubObject(__BuildControlcmbAdjType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                             </td>" & vbCrLf & "                                              " & vbCrLf & "                                           " & vbCrLf & "                                               " & vbCrLf & "                                        "))
            Return div
        End Function

        ''' <summary>
        ''' Third cell of trStock, holding tdAdjType.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                         "))
            parser.AddParsedSubObject(__BuildControltdAdjType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                  "))
            Return cell
        End Function

        ''' <summary>
        ''' Fourth cell of trStock, with a fixed Description caption and no server controls.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Description" & vbCrLf & "                                    "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDescription() As HtmlInputText
            Dim input As New HtmlInputText()
            txtDescription = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 95%;")
            input.ID = "txtDescription"
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            ' The browser limits the description to 30 characters. Nothing here checks it on the
            ' server.
            input.MaxLength = 30
            Return input
        End Function

        ''' <summary>
        ''' Fifth and last cell of trStock, holding txtDescription.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltxtDescription())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Return cell
        End Function

        ''' <summary>
        ''' HtmlTableRow renders its Cells in order, so these five calls fix the column order of
        ''' trStock.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control12(ByVal __ctrl As HtmlTableCellCollection)
            __ctrl.Add(__BuildControl__control13())
            __ctrl.Add(__BuildControl__control14())
            __ctrl.Add(__BuildControl__control15())
            __ctrl.Add(__BuildControl__control18())
            __ctrl.Add(__BuildControl__control19())
        End Sub

        ''' <summary>
        ''' Builds trStock as a server row. Its Cells collection accepts only HtmlTableCell
        ''' children, which is why each column is built as an HtmlTableCell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltrStock() As HtmlTableRow
            Dim row As New HtmlTableRow()
            trStock = row
            row.TemplateControl = Me
            row.ID = "trStock"
            __BuildControl__control12(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' A highlighted span with no initial content. It shows nothing until its text is set, and
        ''' its text never posts back.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlspnQoh() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnQoh = span
            span.ID = "spnQoh"
            CType(span, IAttributeAccessor).SetAttribute("style", "background-color: #fceabb; color: black; width: 9%;")
            Return span
        End Function

        ''' <summary>
        ''' This is the posted counterpart of spnQoh. Only this value reaches the server on submit.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnQoh() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnQoh = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnQoh"
            Return hidden
        End Function

        ''' <summary>
        ''' Builds the QOH cell, which renders colspan="2" and so spans two columns of its table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdQoh() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            tdQoh = cell
            cell.TemplateControl = Me
            cell.ID = "tdQoh"
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 10%;")
            cell.ColSpan = 2
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("QOH "))
            parser.AddParsedSubObject(__BuildControlspnQoh())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControlhdnQoh())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return cell
        End Function

        ''' <summary>
        ''' A highlighted span that starts empty, like spnQoh.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlspnAdjType() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnAdjType = span
            span.TemplateControl = Me
            span.ID = "spnAdjType"
            CType(span, IAttributeAccessor).SetAttribute("style", "background-color: #fceabb; color: black;")
            Return span
        End Function

        ''' <summary>
        ''' First of tdParamQty's two cells. It holds the fixed Qty caption.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 1%;")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Qty" & vbCrLf & "                                        "))
            Return cell
        End Function

        ''' <summary>
        ''' Builds the parameter quantity input. MaxLength 10 is enforced only in the browser.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtParamQty() As HtmlInputText
            Dim input As New HtmlInputText()
            txtParamQty = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtParamQty"
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            input.MaxLength = 10
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspnStripParam() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnStripParam = span
            span.ID = "spnStripParam"
            Dim parser As IParserAccessor = span
            ' The param spans start at 0, reading "0 x 0" until filled.
            parser.AddParsedSubObject(New LiteralControl("0"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlspnPackParam() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            spnPackParam = span
            span.ID = "spnPackParam"
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("0"))
            Return span
        End Function

        ''' <summary>
        ''' The negative top margin pulls this div up by 14px onto the line of txtParamQty, 79% from
        ''' the left edge.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivSpnPackstripParam() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divSpnPackstripParam = div
            div.ID = "divSpnPackstripParam"
            CType(div, IAttributeAccessor).SetAttribute("style", "color: #333; margin-left: 79%; margin-top: -14px;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            parser.AddParsedSubObject(__BuildControlspnStripParam())
            parser.AddParsedSubObject(New LiteralControl(" <span id=""spnPackStripParam"">x</span>" & vbCrLf & "                                                "))
            parser.AddParsedSubObject(__BuildControlspnPackParam())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return div
        End Function

        ''' <summary>
        ''' Second cell of tdParamQty. It holds txtParamQty and the strip and pack display.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 9%;")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControltxtParamQty())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControldivSpnPackstripParam())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Return cell
        End Function

        ''' <summary>
        ''' Adds the two cells in order: the caption first, then the input cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(ByVal __ctrl As HtmlTableCellCollection)
            __ctrl.Add(__BuildControl__control21())
            __ctrl.Add(__BuildControl__control22())
        End Sub

        ''' <summary>
        ''' Builds a server row holding the Qty caption cell and the input cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdParamQty() As HtmlTableRow
            Dim row As New HtmlTableRow()
            tdParamQty = row
            row.TemplateControl = Me
            row.ID = "tdParamQty"
            __BuildControl__control20(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' Value "N" posts back, and the user sees "No".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As ListItem
            Dim item As New ListItem()
            item.Value = "N"
            item.Text = "No"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As ListItem
            Dim item As New ListItem()
            item.Value = "B"
            item.Text = "Box"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As ListItem
            Dim item As New ListItem()
            item.Value = "P"
            item.Text = "Pack"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control23(ByVal __ctrl As ListItemCollection)
            ' "N" is added first, so it is the default purchase type.
            __ctrl.Add(__BuildControl__control24())
            __ctrl.Add(__BuildControl__control25())
            __ctrl.Add(__BuildControl__control26())
        End Sub

        ''' <summary>
        ''' Builds the purchase type list. A DropDownList posts its selected Value. No SelectedIndex
        ''' is set here, so the first item, N, shows on a fresh page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlcmbPurType() As DropDownList
            Dim dropDown As New DropDownList()
            cmbPurType = dropDown
            dropDown.TemplateControl = Me
            dropDown.ApplyStyleSheetSkin(Me)
            dropDown.ID = "cmbPurType"
            CType(dropDown, IAttributeAccessor).SetAttribute("Style", "width: 25%;")
            __BuildControl__control23(dropDown.Items)
            Return dropDown
        End Function

        ''' <summary>
        ''' Builds the purchase rate input. Its keypress filter, change handlers and right alignment
        ''' match txtMrpValue.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPurRate() As HtmlInputText
            Dim input As New HtmlInputText()
            txtPurRate = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtPurRate"
            CType(input, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 46%;text-align:right;")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            ' MaxLength 17 limits typing in the browser only.
            input.MaxLength = 17
            ' Both functions run in the order written on each change. If ChekingMRP throws,
            ' CheckDecimal does not run.
            CType(input, IAttributeAccessor).SetAttribute("onchange", "ChekingMRP(); CheckDecimal();")
            Return input
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As ListItem
            Dim item As New ListItem()
            item.Value = "N"
            item.Text = "No"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As ListItem
            Dim item As New ListItem()
            item.Value = "B"
            item.Text = "Box"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As ListItem
            Dim item As New ListItem()
            item.Value = "P"
            item.Text = "Pack"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control27(ByVal __ctrl As ListItemCollection)
            ' These are the same N/B/P values as cmbPurType. The script sets this list from
            ' data-mrptype, so a stored value must match one of them to be selected.
            __ctrl.Add(__BuildControl__control28())
            __ctrl.Add(__BuildControl__control29())
            __ctrl.Add(__BuildControl__control30())
        End Sub

        ''' <summary>
        ''' Builds the MRP type list. It starts on its first item, N, like cmbPurType.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlcmbMrpType() As DropDownList
            Dim dropDown As New DropDownList()
            cmbMrpType = dropDown
            dropDown.TemplateControl = Me
            dropDown.ApplyStyleSheetSkin(Me)
            dropDown.ID = "cmbMrpType"
            CType(dropDown, IAttributeAccessor).SetAttribute("Style", "width: 25%;")
            __BuildControl__control27(dropDown.Items)
            Return dropDown
        End Function

        ''' <summary>
        ''' This input uses the same keypress filter and change pair as txtPurRate, so editing
        ''' either value runs the same checks.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtMrpValue() As HtmlInputText
            Dim input As New HtmlInputText()
            txtMrpValue = input
            input.TemplateControl = Me
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtMrpValue"
            CType(input, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 46%;text-align:right;")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            input.MaxLength = 17
            CType(input, IAttributeAccessor).SetAttribute("onchange", "ChekingMRP(); CheckDecimal();")
            Return input
        End Function

        ''' <summary>
        ''' A label element with no content, styled red and bold. It shows text only after its
        ''' InnerText or InnerHtml is set.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtStatus() As HtmlGenericControl
            Dim statusLabel As New HtmlGenericControl("label")
            txtStatus = statusLabel
            statusLabel.TemplateControl = Me
            statusLabel.ID = "txtStatus"
            CType(statusLabel, IAttributeAccessor).SetAttribute("style", "font-size:14px; font-weight: bold; color: Red;")
            CType(statusLabel, IAttributeAccessor).SetAttribute("readonly", "true")
            Return statusLabel
        End Function

        ''' <summary>
        ''' Builds the Save button, a submit button inside the panel content. Under the panel's
        ''' default ChildrenAsTriggers setting its click is a partial postback that refreshes only
        ''' UpdatePanel1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSave() As Button
            Dim button As New Button()
            btnSave = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnSave"
            ' EditClass appears only here and on btnDelete, so a selector on that class reaches
            ' exactly these two buttons.
            button.CssClass = "NewButton EditClass"
            button.Text = " Save[Alt+S] "
            ' Width renders as a 100px inline width, and the style attribute adds a height of 2em.
            button.Width = New Unit(100.0, UnitType.Pixel)
            CType(button, IAttributeAccessor).SetAttribute("style", "height:2em;")
            ' The access key matches the letter shown in the caption, so change both together.
            button.AccessKey = "S"
            button.ToolTip = "Save"
            Return button
        End Function

        ''' <summary>
        ''' Builds the Close button, a submit button in the panel like btnSave, with the same width
        ''' and height.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnCancel() As Button
            Dim button As New Button()
            btnCancel = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnCancel"
            button.CssClass = "NewButton"
            button.Text = " Close[Alt+O] "
            button.ToolTip = "Close"
            button.Width = New Unit(100.0, UnitType.Pixel)
            CType(button, IAttributeAccessor).SetAttribute("style", "height:2em;")
            ' "O" matches the Close caption.
            button.AccessKey = "O"
            Return button
        End Function

        ''' <summary>
        ''' Builds the New button. It has no EditClass, so selectors on that class leave it alone.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnNew() As Button
            Dim button As New Button()
            btnNew = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnNew"
            button.CssClass = "NewButton"
            button.Text = "New [Alt+N]"
            ' "N" matches the New caption.
            button.AccessKey = "N"
            button.ToolTip = "New"
            button.Width = New Unit(100.0, UnitType.Pixel)
            CType(button, IAttributeAccessor).SetAttribute("style", "height:2em;")
            Return button
        End Function

        ''' <summary>
        ''' Builds the Delete button, which shares the EditClass class with btnSave.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnDelete() As Button
            Dim button As New Button()
            btnDelete = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnDelete"
            button.CssClass = "NewButton EditClass"
            button.Text = " Delete[Alt+L] "
            button.Width = New Unit(100.0, UnitType.Pixel)
            CType(button, IAttributeAccessor).SetAttribute("style", "height:2em;")
            button.ToolTip = "Delete"
            ' "L" matches the Delete caption.
            button.AccessKey = "L"
            Return button
        End Function

        ''' <summary>
        ''' Start date box for the history search. Its value comes from the NewCal calendar.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtFrmDate() As HtmlInputText
            Dim input As New HtmlInputText()
            txtFrmDate = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            ' NewCal gets the prefixed id and the ddmmyyyy format code, the same arguments txtDate
            ' passes.
            CType(input, IAttributeAccessor).SetAttribute("onclick", "javascript: NewCal('DoctorContentPlaceHolder_txtFrmDate', 'ddmmyyyy')")
            ' Unlike txtDate, this is an HtmlInputText, whose readonly attribute only blocks
            ' typing. The posted value still loads into Value.
            CType(input, IAttributeAccessor).SetAttribute("readonly", "readonly")
            input.ID = "txtFrmDate"
            Return input
        End Function

        ''' <summary>
        ''' End date box for the history search. It uses the same read-only and calendar arrangement
        ''' as txtFrmDate.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtToDate() As HtmlInputText
            Dim input As New HtmlInputText()
            txtToDate = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            ' The calendar here also targets the prefixed id and must match the rendered id.
            CType(input, IAttributeAccessor).SetAttribute("onclick", "javascript: NewCal('DoctorContentPlaceHolder_txtToDate', 'ddmmyyyy')")
            CType(input, IAttributeAccessor).SetAttribute("readonly", "readonly")
            input.ID = "txtToDate"
            Return input
        End Function

        ''' <summary>
        ''' The Show button for the history search. Its Value is the caption, and its ServerClick is
        ''' registered as an async trigger.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnSearchHistory() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnSearchHistory = button
            button.ID = "btnSearchHistory"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            ' tabindex 3 places it after elements with lower positive tabindex values in the tab
            ' order.
            CType(button, IAttributeAccessor).SetAttribute("tabindex", "3")
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.Value = "Show"
            CType(button, IAttributeAccessor).SetAttribute("style", "width: 100px; height: 2em;")
            Return button
        End Function

        ''' <summary>
        ''' Header template of the history repeater, made of one slice. Its start, 40794, is
        ''' 40515+279, the end of tdAdjType's slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(40794, 2518, True))
        End Sub

        ''' <summary>
        ''' Builds a literal with two static strings and one bound slot. It writes the serial number
        ''' of each history row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' Output is static 0, then bound 0, then static 1. This opens the row and its first
            ' cell and puts the serial number in it.
            literal.SetStaticString(0, vbCrLf & "                              " & vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td style=""text-align: left;"">" & vbCrLf & "                                            ")
            literal.SetStaticString(1, vbCrLf & "                                           " & vbCrLf & "                                            ")
            ' DataBinding fires when the repeater binds this item, once for each data row.
            AddHandler literal.DataBinding, AddressOf __DataBind__control33
            Return literal
        End Function

        Public Sub __DataBind__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer is the RepeaterItem only because the control sits directly in the
            ' item template. Moving it into another naming container would make this cast fail.
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' ItemIndex starts at 0 for the first data item, and header and footer are not
            ' counted. The serial therefore starts at 1.
            literal.SetDataBoundString(0, Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' A per-row hidden input carrying the row's item code.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnItemCode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control34
            Return hidden
        End Function

        Public Sub __DataBinding__control34(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            ' Convert.ToString turns DBNull into an empty string, so a null IT_CODE leaves Value
            ' blank instead of failing.
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' DataItem is indexed late-bound by column name. Every column named in these templates
            ' must exist in the bound rows, or binding fails.
            hidden.Value = Convert.ToString(container.DataItem("IT_CODE"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' A per-row hidden input carrying the row's document number.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnItemDocNo"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control35
            Return hidden
        End Function

        Public Sub __DataBinding__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' A null ITC_DOCNO gives an empty Value, as with IT_CODE above.
            hidden.Value = Convert.ToString(container.DataItem("ITC_DOCNO"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' A per-row hidden input carrying the row's document type.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnItemDocType"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control36
            Return hidden
        End Function

        Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' A null ITC_DOCTYPE likewise becomes an empty Value.
            hidden.Value = Convert.ToString(container.DataItem("ITC_DOCTYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As DataBoundLiteralControl
            ' Output runs static 0, bound 0, static 1, bound 1, and so on up to static 4. Bound 0
            ' is the date, 1 the description, 2 the batch and 3 the type. Each value lands in the
            ' cell opened by the static string before it.
            Dim literal As New DataBoundLiteralControl(5, 4)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                            " & vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align:left;"">" & vbCrLf & "                                            ")
            literal.SetStaticString(1, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align:left;white-space:normal;"">" & vbCrLf & "                                            ")
            literal.SetStaticString(2, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align:left;"">" & vbCrLf & "                                       " & vbCrLf & "                                           " & vbCrLf & "                                            ")
            literal.SetStaticString(3, vbCrLf & "                                       " & vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align:left;"">" & vbCrLf & "                                            ")
            literal.SetStaticString(4, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align: right;"">" & vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control37
            Return literal
        End Function

        ''' <summary>
        ''' Fills the four bound slots of one history row from that row's DataItem, in the slot
        ''' order described on the literal.
        ''' </summary>
        Public Sub __DataBind__control37(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' STD_DATE is parsed from its string form using the current culture. It is then
            ' written with the invariant culture as day/month/four-digit year, so the output
            ' pattern never depends on culture. DBNull turns into an empty string, which CDate
            ' cannot parse, so every history row needs a date.
            Dim stockDate As Date = CDate(container.DataItem("STD_DATE").ToString())
            literal.SetDataBoundString(0, stockDate.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
            ' HtmlEncode makes characters such as < and & show as text rather than markup. Trim
            ' drops leading and trailing spaces first, so a padded description prints without
            ' them.
            literal.SetDataBoundString(1, HttpUtility.HtmlEncode(container.DataItem("ITC_DESC").ToString().Trim()))
            ' Only the exact value "Y" counts as batch-required. Any other value blanks the batch
            ' cell.
            Dim batchRequired As Boolean = container.DataItem("MCC_BATCHRQD") = "Y"
            ' IIf evaluates both branches, so ITC_BATCHNO is read on every row, even when
            ' MCC_BATCHRQD is not "Y". The column must be present in the result.
            literal.SetDataBoundString(2, HttpUtility.HtmlEncode(Convert.ToString(IIf(batchRequired, container.DataItem("ITC_BATCHNO"), ""), CultureInfo.CurrentCulture)))
            ' Only "E" maps to Excess, and any other ITC_TYPE value shows as Short. These are the
            ' same two codes cmbAdjType offers.
            literal.SetDataBoundString(3, If(container.DataItem("ITC_TYPE") = "E", "Excess", "Short"))
        End Sub

        ''' <summary>
        ''' Builds lblQty. A Label renders as a span, which fills the quantity cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As Label
            Dim qtyLabel As New Label()
            qtyLabel.TemplateControl = Me
            qtyLabel.ApplyStyleSheetSkin(Me)
            qtyLabel.ID = "lblQty"
            AddHandler qtyLabel.DataBinding, AddressOf __DataBinding__control38
            Return qtyLabel
        End Function

        Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As EventArgs)
            Dim qtyLabel As Label = CType(sender, Label)
            Dim container As RepeaterItem = CType(qtyLabel.BindingContainer, RepeaterItem)
            ' The quantity is not rounded here. Convert.ToString writes the full value in the
            ' current culture, so 12.5 shows as "12,5" under a culture with a comma decimal
            ' separator, unlike the rounded rate beside it.
            qtyLabel.Text = Convert.ToString(container.DataItem("ITN_QTY"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds the rate label. The same ID is used in every item, and the repeater item keeps
        ''' them apart.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As Label
            Dim rateLabel As New Label()
            rateLabel.TemplateControl = Me
            rateLabel.ApplyStyleSheetSkin(Me)
            rateLabel.ID = "Label1"
            AddHandler rateLabel.DataBinding, AddressOf __DataBinding__control39
            Return rateLabel
        End Function

        Public Sub __DataBinding__control39(ByVal sender As Object, ByVal e As EventArgs)
            Dim rateLabel As Label = CType(sender, Label)
            Dim container As RepeaterItem = CType(rateLabel.BindingContainer, RepeaterItem)
            Dim rate As String
            If Not IsDBNull(container.DataItem("ITN_PRATE")) Then
                ' FormatNumber rounds to InveDecimal places and, with TriState.False, drops group
                ' separators. With InveDecimal 2, 1234.5 shows as "1234.50", not "1,234.50". A
                ' DBNull rate shows as empty text instead of reaching CDbl.
                rate = FormatNumber(CDbl(container.DataItem("ITN_PRATE")), InveDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                rate = ""
            End If
            rateLabel.Text = rate
        End Sub

        ''' <summary>
        ''' Builds a literal with five static strings and four bound slots. It covers the status,
        ''' user and marker cells of a history row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(5, 4)
            literal.TemplateControl = Me
            ' Static 0 closes the rate cell opened before Label1, then opens the cell that
            ' STC_DESC fills.
            literal.SetStaticString(0, vbCrLf & vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align:left;padding-left:1%;"">" & vbCrLf & "                                            ")
            literal.SetStaticString(1, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td style=""text-align:left;"">" & vbCrLf & "                                            ")
            ' Both markers are always rendered. Only their display style differs per row.
            literal.SetStaticString(2, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                            <div id=""DivCancel"" title=""Cancelled"" class=""cancel Legend LGShadow"" style='")
            literal.SetStaticString(3, "'>" & vbCrLf & "                                                CN" & vbCrLf & "                                                  " & vbCrLf & "                                            </div>" & vbCrLf & "                                            <div id=""DivVerified"" title=""Verified"" class=""verified Legend LGShadow"" style='")
            literal.SetStaticString(4, "'>" & vbCrLf & "                                                VR" & vbCrLf & "                                            </div>" & vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>" & vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control40
            Return literal
        End Function

        Public Sub __DataBind__control40(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' STC_DESC and USC_NAME are HTML-encoded, so text containing markup characters shows
            ' literally.
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Convert.ToString(container.DataItem("STC_DESC"), CultureInfo.CurrentCulture)))
            literal.SetDataBoundString(1, HttpUtility.HtmlEncode(Convert.ToString(container.DataItem("USC_NAME"), CultureInfo.CurrentCulture)))
            ' Bound slots 2 and 3 fill the single-quoted style attributes that static strings 2
            ' and 3 open. "Y" shows the CN marker, and anything else hides it.
            literal.SetDataBoundString(2, Convert.ToString(IIf(container.DataItem("STC_CANCEL") = "Y", "display:block;cursor: pointer", "display:none;cursor: pointer"), CultureInfo.CurrentCulture))
            ' The VR marker follows the same rule, driven by the verified column.
            literal.SetDataBoundString(3, Convert.ToString(IIf(container.DataItem("verified") = "Y", "display:block;cursor: pointer", "display:none;cursor: pointer"), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Builds the per-row view button. Its image, class and style are fixed, and only its
        ''' CommandArgument changes with each row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As ImageButton
            Dim imageButton As New ImageButton()
            imageButton.TemplateControl = Me
            imageButton.ApplyStyleSheetSkin(Me)
            imageButton.ImageUrl = "../img/search.png"
            CType(imageButton, IAttributeAccessor).SetAttribute("Class", "NewButton")
            CType(imageButton, IAttributeAccessor).SetAttribute("Style", "padding: 0px;margin-top:0px;")
            imageButton.ID = "imgView"
            ' "Cancel" is the same on every row. The rows are told apart only by CommandArgument.
            imageButton.CommandName = "Cancel"
            imageButton.ToolTip = "View"
            AddHandler imageButton.DataBinding, AddressOf __DataBinding__control41
            Return imageButton
        End Function

        Public Sub __DataBinding__control41(ByVal sender As Object, ByVal e As EventArgs)
            Dim imageButton As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(imageButton.BindingContainer, RepeaterItem)
            ' A click bubbles to the repeater's ItemCommand, with this row's ST_SLNO as
            ' CommandArgument and "Cancel" as CommandName.
            imageButton.CommandArgument = Convert.ToString(container.DataItem("ST_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As Control)
            ' One row's markup is split across these pieces. The first literal opens the <tr> and
            ' the first cell, later literals close and open cells, and the last literal closes the
            ' row. Adding or removing a piece must keep the tags balanced.
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(__BuildControl__control33())
            ' These hidden inputs have the same id in every row. The repeater item is a naming
            ' container, so the rendered ids differ per row and each row must be found relative to
            ' itself.
            parser.AddParsedSubObject(__BuildControl__control34())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control35())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control36())
            parser.AddParsedSubObject(__BuildControl__control37())
            ' lblQty fills the right-aligned cell that static string 4 of the previous literal
            ' opens.
            parser.AddParsedSubObject(__BuildControl__control38())
            ' This closes the quantity cell and opens the right-aligned rate cell that Label1
            ' fills.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                         <td style=""text-align: right;"">" & vbCrLf & "                                            " & vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControl__control39())
            parser.AddParsedSubObject(__BuildControl__control40())
            ' imgView lands in the last cell, which static string 4 of control40 opens.
            parser.AddParsedSubObject(__BuildControl__control41())
            ' This closes the last cell and the row, so the next item starts its own <tr>.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                               " & vbCrLf & "                            "))
        End Sub

        ''' <summary>
        ''' Footer template of the history repeater. It closes the tbody and table that the header
        ''' slice opens.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </tbody>" & vbCrLf & "                                </table>" & vbCrLf & vbCrLf & "                          " & vbCrLf & "                            "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrptStockAdjustmentHistory() As Repeater
            Dim historyRepeater As New Repeater()
            rptStockAdjustmentHistory = historyRepeater
            ' The header template opens the table, each item adds one <tr>, and the footer closes
            ' tbody and table. A Repeater renders header and footer even when it is bound to no
            ' rows, which leaves an empty table.
            historyRepeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control31))
            historyRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control32))
            historyRepeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control42))
            historyRepeater.ID = "rptStockAdjustmentHistory"
            Return historyRepeater
        End Function

        ''' <summary>
        ''' An empty style attribute renders as style="" and changes nothing. The text matches the
        ''' "Cancelled" title of the CN marker.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlSpan3() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            Span3 = span
            span.ID = "Span3"
            CType(span, IAttributeAccessor).SetAttribute("style", "")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("- Cancelled"))
            Return span
        End Function

        ''' <summary>
        ''' The legend entry whose text matches the "Verified" title of the VR marker.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlSpan1() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            Span1 = span
            span.ID = "Span1"
            CType(span, IAttributeAccessor).SetAttribute("style", "")
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("- Verified"))
            Return span
        End Function

        ''' <summary>
        ''' This style has no display rule, so the message shows whenever the div is rendered.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivNoContent() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divNoContent = div
            div.ID = "divNoContent"
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 54%; height: 32px; margin-top: 11%; text-align: center; font-size: 1.5em; text-transform: uppercase; border: 2px solid rgb(250, 250, 250); padding: 10px; background-color: rgb(105, 101, 101); color: rgb(246, 247, 240); margin-left: 20%; border-radius: 32px;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            No data found" & vbCrLf & "                        "))
            Return div
        End Function

        ''' <summary>
        ''' Wraps the history search table, the history repeater, the legend and the no-data
        ''' message, in that render order.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltrRepeater() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            trRepeater = div
            div.TemplateControl = Me
            div.ID = "trRepeater"
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 100%;height: 50%;position: relative;float: left;border: 1px solid #B5AEAE;margin-top:1%;")
            Dim parser As IParserAccessor = div
            ' 43312 is 40794+2518, the end of the slice used as this repeater's header.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(43312, 660, True))
            ' The From and To boxes and the Show button sit in one row of a small table. The
            ' literal after the button closes that row and table.
            parser.AddParsedSubObject(__BuildControltxtFrmDate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>To</td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltxtToDate())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlbtnSearchHistory())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            </table>" & vbCrLf & "                        </div>" & vbCrLf & vbCrLf & "                           "))
            ' The repeater renders after the search table and before the legend slices.
            parser.AddParsedSubObject(__BuildControlrptStockAdjustmentHistory())
            ' 43972 is 43312+660, and the next slice starts at 43972+459=44431. The legend spans
            ' sit between consecutive slices.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(43972, 459, True))
            parser.AddParsedSubObject(__BuildControlSpan3())
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(44431, 499, True))
            parser.AddParsedSubObject(__BuildControlSpan1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                  </div>" & vbCrLf & "                              </div> " & vbCrLf & vbCrLf & "                        "))
            ' divNoContent comes after the legend block, at the end of trRepeater.
            parser.AddParsedSubObject(__BuildControldivNoContent())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & vbCrLf & "                           "))
            Return div
        End Function

        ''' <summary>
        ''' Header template of the nil-stock repeater. Its start, 44930, is 44431+499, the end of
        ''' the second legend slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control43(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(44930, 1479, True))
        End Sub

        ''' <summary>
        ''' Builds the serial literal for a nil-stock row. It has the same two-static, one-bound
        ''' shape as the history serial.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                    ")
            literal.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control48
            Return literal
        End Function

        Public Sub __DataBind__control48(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' The serial is ItemIndex+1, so the first data row shows 1, as in the history grid.
            literal.SetDataBoundString(0, Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' First cell of a nil-stock row, left-aligned and holding only the serial.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-align:left; padding-left:2%;")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(__BuildControl__control48())
            Return cell
        End Function

        ''' <summary>
        ''' Builds the batch number literal inside lblbatchNo.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control51
            Return literal
        End Function

        Public Sub __DataBind__control51(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' The visible batch number is HTML-encoded, so markup characters in it show as text.
            literal.SetDataBoundString(0, HttpUtility.HtmlEncode(Convert.ToString(container.DataItem("ITC_BATCHNO"), CultureInfo.CurrentCulture)))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control50() As HtmlGenericControl
            Dim batchLabel As New HtmlGenericControl("label")
            batchLabel.ID = "lblbatchNo"
            Dim parser As IParserAccessor = batchLabel
            parser.AddParsedSubObject(__BuildControl__control51())
            Return batchLabel
        End Function

        ''' <summary>
        ''' A text input hidden with display:none that carries the row's batch number next to the
        ''' label.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As HtmlInputText
            Dim input As New HtmlInputText()
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtBatchNo"
            CType(input, IAttributeAccessor).SetAttribute("style", "display: none;")
            AddHandler input.DataBinding, AddressOf __DataBinding__control52
            Return input
        End Function

        Public Sub __DataBinding__control52(ByVal sender As Object, ByVal e As EventArgs)
            Dim input As HtmlInputText = CType(sender, HtmlInputText)
            Dim container As RepeaterItem = CType(input.BindingContainer, RepeaterItem)
            ' It holds the same ITC_BATCHNO as the label, as an unencoded form value.
            input.Value = Convert.ToString(container.DataItem("ITC_BATCHNO"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds the first of the row's hidden key inputs, which sit beside the batch label.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidsucode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control53
            Return hidden
        End Function

        Public Sub __DataBinding__control53(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's SU_CODE; a null value leaves it empty.
            hidden.Value = Convert.ToString(container.DataItem("SU_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control54() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidpurtype"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control54
            Return hidden
        End Function

        Public Sub __DataBinding__control54(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITC_PURTYPE, held as text.
            hidden.Value = Convert.ToString(container.DataItem("ITC_PURTYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control55() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidmrptype"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control55
            Return hidden
        End Function

        Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITC_MRPTYPE, held as text beside the purchase type.
            hidden.Value = Convert.ToString(container.DataItem("ITC_MRPTYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control56() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidItem"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control56
            Return hidden
        End Function

        Public Sub __DataBinding__control56(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' This uses the same IT_CODE column as hdnItemCode in the history grid.
            hidden.Value = Convert.ToString(container.DataItem("IT_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control57() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hiddocno"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control57
            Return hidden
        End Function

        Public Sub __DataBinding__control57(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITC_DOCNO. The history grid stores the same column in hdnItemDocNo.
            hidden.Value = Convert.ToString(container.DataItem("ITC_DOCNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control58() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hiddoctype"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control58
            Return hidden
        End Function

        Public Sub __DataBinding__control58(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITC_DOCTYPE, matching hdnItemDocType in the history grid.
            hidden.Value = Convert.ToString(container.DataItem("ITC_DOCTYPE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control59() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hiditcslno"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control59
            Return hidden
        End Function

        Public Sub __DataBinding__control59(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITC_SLNO. A null value gives an empty Value.
            hidden.Value = Convert.ToString(container.DataItem("ITC_SLNO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control60() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidtaxcode"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control60
            Return hidden
        End Function

        Public Sub __DataBinding__control60(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's TX_CODE, held beside the other keys.
            hidden.Value = Convert.ToString(container.DataItem("TX_CODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control61() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidItnStrip"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control61
            Return hidden
        End Function

        Public Sub __DataBinding__control61(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITN_STRIP, as unformatted text.
            hidden.Value = Convert.ToString(container.DataItem("ITN_STRIP"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control62() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidItnPack"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control62
            Return hidden
        End Function

        Public Sub __DataBinding__control62(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' The row's ITN_PACK, as unformatted text.
            hidden.Value = Convert.ToString(container.DataItem("ITN_PACK"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control63() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hidBatchNo"
            AddHandler hidden.DataBinding, AddressOf __DataBinding__control63
            Return hidden
        End Function

        Public Sub __DataBinding__control63(ByVal sender As Object, ByVal e As EventArgs)
            Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(hidden.BindingContainer, RepeaterItem)
            ' This is the third copy of ITC_BATCHNO in the cell, after the label and txtBatchNo.
            hidden.Value = Convert.ToString(container.DataItem("ITC_BATCHNO"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Second cell of a nil-stock row. It holds the batch label, its hidden text box and eleven
        ''' hidden key inputs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control50())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control52())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            ' Each row carries its supplier, type, document and tax keys as hidden inputs beside
            ' the batch label.
            parser.AddParsedSubObject(__BuildControl__control53())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control54())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control55())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control56())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control57())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control58())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control59())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control60())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control61())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control62())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control63())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return cell
        End Function

        ''' <summary>
        ''' Builds the expiry literal inside lblExpDate.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control66() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control66
            Return literal
        End Function

        Public Sub __DataBind__control66(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' A new GenFunction is created for each row. GetDateString receives the expiry value
            ' as a Date and the dd/MM/yyyy pattern.
            Dim gen As New Global.GenFunction()
            ' CDate fails on DBNull, so every nil-stock row needs an expiry date.
            literal.SetDataBoundString(0, gen.GetDateString(CDate(container.DataItem("ITD_EXPDATE")), "dd/MM/yyyy"))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control65() As HtmlGenericControl
            Dim expiryLabel As New HtmlGenericControl("label")
            expiryLabel.ID = "lblExpDate"
            Dim parser As IParserAccessor = expiryLabel
            parser.AddParsedSubObject(__BuildControl__control66())
            Return expiryLabel
        End Function

        ''' <summary>
        ''' This input has the same ID as the page's txtExpDate, but the repeater item is a naming
        ''' container, so the two do not clash. It has no binding and renders empty.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control67() As HtmlInputText
            Dim input As New HtmlInputText()
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtExpDate"
            CType(input, IAttributeAccessor).SetAttribute("style", "display: none; ")
            Return input
        End Function

        ''' <summary>
        ''' Third cell of a nil-stock row, holding the expiry label and its empty hidden text box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control64() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control65())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control67())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return cell
        End Function

        ''' <summary>
        ''' Builds the quantity literal inside the nil-stock Label1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control70() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control70
            Return literal
        End Function

        Public Sub __DataBind__control70(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            Dim qty As String
            ' For example, InveDecimal 3 and ITN_QTY 5 give "5.000", and 1234.5 with InveDecimal 2
            ' gives "1234.50" with no group separator.
            If Not IsDBNull(container.DataItem("ITN_QTY")) Then
                ' Quantities in this grid are also rounded to InveDecimal places, and DBNull shows
                ' as empty.
                qty = FormatNumber(CDbl(container.DataItem("ITN_QTY")), InveDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                qty = ""
            End If
            literal.SetDataBoundString(0, qty)
        End Sub

        ''' <summary>
        ''' A label element reusing the ID Label1. It is unique per item because of the repeater's
        ''' naming container.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control69() As HtmlGenericControl
            Dim qtyLabel As New HtmlGenericControl("label")
            qtyLabel.ID = "Label1"
            Dim parser As IParserAccessor = qtyLabel
            parser.AddParsedSubObject(__BuildControl__control70())
            Return qtyLabel
        End Function

        ''' <summary>
        ''' Fourth cell of a nil-stock row, right-aligned and tagged QtyRateClass.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control68() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-align:right;")
            CType(cell, IAttributeAccessor).SetAttribute("class", "QtyRateClass")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control69())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return cell
        End Function

        ''' <summary>
        ''' Builds the purchase rate literal inside lblPurRate.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control73() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control73
            Return literal
        End Function

        Public Sub __DataBind__control73(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            Dim rate As String
            If Not IsDBNull(container.DataItem("ITN_PRATE")) Then
                ' This uses the same rounding as the history grid's rate label, so both lists show
                ' rates to InveDecimal places, matching the digits the script passes to toFixed.
                rate = FormatNumber(CDbl(container.DataItem("ITN_PRATE")), InveDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                rate = ""
            End If
            literal.SetDataBoundString(0, rate)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control72() As HtmlGenericControl
            Dim rateLabel As New HtmlGenericControl("label")
            rateLabel.ID = "lblPurRate"
            Dim parser As IParserAccessor = rateLabel
            parser.AddParsedSubObject(__BuildControl__control73())
            Return rateLabel
        End Function

        ''' <summary>
        ''' This has the same ID as the page's txtPurRate, kept apart by the repeater item. It is
        ''' hidden with display:none.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control74() As HtmlInputText
            Dim input As New HtmlInputText()
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtPurRate"
            CType(input, IAttributeAccessor).SetAttribute("style", "display: none;")
            CType(input, IAttributeAccessor).SetAttribute("class", "QtyRateClass")
            AddHandler input.DataBinding, AddressOf __DataBinding__control74
            Return input
        End Function

        Public Sub __DataBinding__control74(ByVal sender As Object, ByVal e As EventArgs)
            Dim input As HtmlInputText = CType(sender, HtmlInputText)
            Dim container As RepeaterItem = CType(input.BindingContainer, RepeaterItem)
            Dim rate As String
            If Not IsDBNull(container.DataItem("ITN_PRATE")) Then
                ' The hidden text box gets the same formatted string as the label beside it, so
                ' any reader of its Value sees the rounded rate.
                rate = FormatNumber(CDbl(container.DataItem("ITN_PRATE")), InveDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                rate = ""
            End If
            input.Value = rate
        End Sub

        ''' <summary>
        ''' Fifth cell of a nil-stock row, holding the rate label and its hidden box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control71() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("class", "QtyRateClass")
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-align:right;")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control72())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control74())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return cell
        End Function

        ''' <summary>
        ''' Builds the MRP literal inside lblMrpRate.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control77() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.SetStaticString(0, vbCrLf & "                                        ")
            literal.SetStaticString(1, vbCrLf & "                                    ")
            AddHandler literal.DataBinding, AddressOf __DataBind__control77
            Return literal
        End Function

        Public Sub __DataBind__control77(ByVal sender As Object, ByVal e As EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            Dim mrp As String
            If Not IsDBNull(container.DataItem("ITN_MRP")) Then
                ' MRP follows the same rule: rounded to InveDecimal places, with no group
                ' separators and empty for DBNull.
                mrp = FormatNumber(CDbl(container.DataItem("ITN_MRP")), InveDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                mrp = ""
            End If
            literal.SetDataBoundString(0, mrp)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control76() As HtmlGenericControl
            Dim mrpLabel As New HtmlGenericControl("label")
            mrpLabel.ID = "lblMrpRate"
            Dim parser As IParserAccessor = mrpLabel
            parser.AddParsedSubObject(__BuildControl__control77())
            Return mrpLabel
        End Function

        ''' <summary>
        ''' A hidden text box for the row's MRP, tagged QtyRateClass like the rate box.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control78() As HtmlInputText
            Dim input As New HtmlInputText()
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtMrpRate"
            CType(input, IAttributeAccessor).SetAttribute("style", "display: none;")
            CType(input, IAttributeAccessor).SetAttribute("class", "QtyRateClass")
            AddHandler input.DataBinding, AddressOf __DataBinding__control78
            Return input
        End Function

        Public Sub __DataBinding__control78(ByVal sender As Object, ByVal e As EventArgs)
            Dim input As HtmlInputText = CType(sender, HtmlInputText)
            Dim container As RepeaterItem = CType(input.BindingContainer, RepeaterItem)
            Dim mrp As String
            ' The hidden MRP box gets the same rounded string as the label beside it, or empty for
            ' DBNull, just as the rate box does.
            If Not IsDBNull(container.DataItem("ITN_MRP")) Then
                mrp = FormatNumber(CDbl(container.DataItem("ITN_MRP")), InveDecimal, TriState.UseDefault, TriState.UseDefault, TriState.False)
            Else
                mrp = ""
            End If
            input.Value = mrp
        End Sub

        ''' <summary>
        ''' Sixth and last cell of a nil-stock row, right-aligned, for MRP.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control75() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "text-align:right;")
            CType(cell, IAttributeAccessor).SetAttribute("class", "QtyRateClass")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control76())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            parser.AddParsedSubObject(__BuildControl__control78())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Return cell
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control46(ByVal __ctrl As HtmlTableCellCollection)
            ' The cell order here must match the column order in the header slice that opens this
            ' table.
            __ctrl.Add(__BuildControl__control47())
            __ctrl.Add(__BuildControl__control49())
            __ctrl.Add(__BuildControl__control64())
            __ctrl.Add(__BuildControl__control68())
            __ctrl.Add(__BuildControl__control71())
            __ctrl.Add(__BuildControl__control75())
        End Sub

        ''' <summary>
        ''' Builds a row whose ID trData repeats in every item and is unique only within its
        ''' repeater item.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As HtmlTableRow
            Dim row As New HtmlTableRow()
            row.TemplateControl = Me
            row.ID = "trData"
            __BuildControl__control46(row.Cells)
            Return row
        End Function

        ''' <summary>
        ''' Item template of the nil-stock repeater. It wraps the single trData row in whitespace
        ''' literals.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            parser.AddParsedSubObject(__BuildControl__control45())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        End Sub

        ''' <summary>
        ''' The nil-stock footer writes only &lt;/table&gt;. Any other element the header slice
        ''' opens must be closed inside that slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control79(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </table>" & vbCrLf & "                        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRptNilStock() As Repeater
            Dim nilStockRepeater As New Repeater()
            RptNilStock = nilStockRepeater
            ' Each nil-stock item is one row of six cells: serial, batch with its hidden keys,
            ' expiry, quantity, purchase rate and MRP.
            nilStockRepeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control43))
            nilStockRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control44))
            nilStockRepeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control79))
            nilStockRepeater.ID = "RptNilStock"
            Return nilStockRepeater
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivNilStock() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divNilStock = div
            div.TemplateControl = Me
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 99%; margin-top: 0.2%; color: #000; max-height: 415px; padding: 5px; overflow-y: auto; display: none;")
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder")
            div.ID = "divNilStock"
            Dim parser As IParserAccessor = div
            ' The repeater's output lands inside an HTML comment, so the browser shows none of it
            ' even after binding, and the div is also display:none. The controls still exist and
            ' bind on the server.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <!--"))
            parser.AddParsedSubObject(__BuildControlRptNilStock())
            parser.AddParsedSubObject(New LiteralControl("-->" & vbCrLf & "                    "))
            Return div
        End Function

        ''' <summary>
        ''' Content template of UpdatePanel1. The resource offsets follow the order in which the
        ''' build methods appear in this class, with inner ones first, not render order. That is why
        ''' the slices inside trStock and trRepeater, at 40515 to 44930, come before this method's
        ''' first slice at 46409.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              " & vbCrLf & vbCrLf & "                    "))
            ' divStockAdjustment comes first, so the panel's hidden state and script-only buttons
            ' render at the top of its content.
            parser.AddParsedSubObject(__BuildControldivStockAdjustment())
            ' 46409 is 44930+1479, the end of the nil-stock header slice.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(46409, 611, True))
            ' txtItemDesc and hidItemCode share the cell opened at the end of the slice before
            ' them.
            parser.AddParsedSubObject(__BuildControltxtItemDesc())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlhidItemCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & vbCrLf & "                                     <td>Batch #" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltxtBatchName())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlhidBatchCode())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControldivViewBatch())
            ' The ImageButton renders inside an HTML comment, so only the plain img in
            ' divViewBatch above is live. The document ends up with one active element with that
            ' id.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <!--   "))
            parser.AddParsedSubObject(__BuildControlimgViewbatch())
            parser.AddParsedSubObject(New LiteralControl("-->" & vbCrLf & "                                    </td>" & vbCrLf & vbCrLf & "                                    <td >Date" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td >" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltxtDate())
            ' 47020 is 46409+611, the end of the slice before txtItemDesc.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47020, 462, True))
            parser.AddParsedSubObject(__BuildControltxtSupplier())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlhidSupplier())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>Tax" & vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControltxtTax())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlhdnTaxCode())
            ' 47482 is 47020+462. This slice ends the tax cell and opens the expiry cell.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47482, 271, True))
            parser.AddParsedSubObject(__BuildControltxtExpDate())
            parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                " & vbCrLf & "                               " & vbCrLf & "                                "))
            ' trStock renders between the expiry row's closing markup and the next slice.
            parser.AddParsedSubObject(__BuildControltrStock())
            ' 47753 is 47482+271.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(47753, 913, True))
            parser.AddParsedSubObject(__BuildControltdQoh())
            ' 48666 is 47753+913. spnAdjType follows this slice.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(48666, 312, True))
            parser.AddParsedSubObject(__BuildControlspnAdjType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                    "))
            ' The tdParamQty row comes directly after the row holding spnAdjType.
            parser.AddParsedSubObject(__BuildControltdParamQty())
            ' 48978 is 48666+312.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(48978, 349, True))
            parser.AddParsedSubObject(__BuildControlcmbPurType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControltxtPurRate())
            ' 49327 is 48978+349. This slice sits between txtPurRate and cmbMrpType.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(49327, 431, True))
            parser.AddParsedSubObject(__BuildControlcmbMrpType())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            parser.AddParsedSubObject(__BuildControltxtMrpValue())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td colspan=""2"">" & vbCrLf & "                                           "))
            parser.AddParsedSubObject(__BuildControltxtStatus())
            ' 49758 is 49327+431. The Save, Close, New and Delete buttons follow this slice, in
            ' that order.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(49758, 664, True))
            parser.AddParsedSubObject(__BuildControlbtnSave())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                              </td>" & vbCrLf & "                               <td>" & vbCrLf & "                             "))
            parser.AddParsedSubObject(__BuildControlbtnCancel())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                              </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                     "))
            parser.AddParsedSubObject(__BuildControlbtnNew())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                              </td>" & vbCrLf & "                               <td>" & vbCrLf & "                                        "))
            parser.AddParsedSubObject(__BuildControlbtnDelete())
            ' 50422 is 49758+664. This slice ends at 50709, where the form's own slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(50422, 287, True))
            ' The history block and then the hidden nil-stock block close the panel content.
            parser.AddParsedSubObject(__BuildControltrRepeater())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                           </div>" & vbCrLf & "                    " & vbCrLf & vbCrLf & "                    "))
            parser.AddParsedSubObject(__BuildControldivNilStock())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                 " & vbCrLf & "                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control81() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            ' Clicks on these two buttons refresh UpdatePanel1 by partial postback instead of
            ' reloading the page.
            trigger.ControlID = "btnSearchHistory"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        ''' <summary>
        ''' btnSearch is hidden, so this trigger only fires when script raises its ServerClick.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control82() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnSearch"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        ''' <summary>
        ''' Each trigger finds its control by ControlID when the panel initialises, so
        ''' btnSearchHistory and btnSearch must keep those exact IDs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control80(ByVal __ctrl As UpdatePanelTriggerCollection)
            __ctrl.Add(__BuildControl__control81())
            __ctrl.Add(__BuildControl__control82())
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            UpdatePanel1 = panel
            ' The fields for controls inside this template are set only when the panel builds its
            ' content, not earlier in the page tree build.
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            panel.ID = "UpdatePanel1"
            ' Mono's UpdatePanel lacks IAttributeAccessor: cast through Object, as a cast straight from
            ' UpdatePanel stops Mono's host.
            TryCast(CObj(panel), IAttributeAccessor)?.SetAttribute("style", "width:100%;height:100%;")
            __BuildControl__control80(panel.Triggers)
            Return panel
        End Function

        ''' <summary>
        ''' Builds the page's server form. Every postback control on the page sits inside it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            ' A page renders only one visible server-side form, and this is the only HtmlForm in
            ' the tree.
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            ' The ScriptManager has to come before the UpdateProgress and UpdatePanel, because
            ' both look it up when they initialise.
            parser.AddParsedSubObject(__BuildControlScriptManager1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""SummaryDiv"" class=""SummaryDivStyle"" >" & vbCrLf & "            "))
            ' divLoadMessage sits outside UpdatePanel1, so a partial refresh of the panel leaves
            ' it in place.
            parser.AddParsedSubObject(__BuildControldivLoadMessage())
            ' 50709 is 50422+287. This is the last slice and ends at 51325.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(50709, 616, True))
            ' The panel follows the form's last slice and fills the remaining space in SummaryDiv.
            parser.AddParsedSubObject(__BuildControlUpdatePanel1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As pharmacystore_storestockadjustment_aspx)
            ' With event validation off, postback arguments and posted list values are not checked
            ' against what was rendered. This lets script post values the server did not render.
            __ctrl.EnableEventValidation = False
            ' This runs before any control exists, so whatever culture it sets is in force for the
            ' CDate and FormatNumber calls during data binding.
            InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            ' The XHTML Transitional doctype is written before the head, so browsers lay out the
            ' page in standards mode.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(__BuildControl__control2())
            ' divErrorMessage is plain markup outside the form. It is not a server control and
            ' does not post back.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    <div id=""divErrorMessage"" style="""">" & vbCrLf & "    </div>" & vbCrLf & "    "))
            parser.AddParsedSubObject(__BuildControlform1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The steps run in a fixed order: base setup, then the resource pointer, then the control
        ''' tree, file dependencies, and input validation last.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' Base initialisation runs first, before any control is added to the page.
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before the tree is built, because resource-based
            ' literals read from it by offset as they are created.
            Me.SetStringResourcePointer(__stringResource, 0)
            __BuildControlTree(Me)
            ' The shared dependency list is added to this instance after the tree is built.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation: later reads of Form, QueryString or Cookies throw
            ' HttpRequestValidationException when a value looks like markup.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' A fixed value identifying this page's control tree. View state posted back is
            ' checked against it, so it only changes together with the tree.
            Return 137903568
        End Function

        ''' <summary>
        ''' This passes the request straight to Page, which runs the page lifecycle. The class
        ''' implements IRequiresSessionState, so Session is loaded for the request and the
        ''' Session("StoreCounter") reads in the head render succeed.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
