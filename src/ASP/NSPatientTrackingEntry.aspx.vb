Imports System.Web
Imports System.Web.Mail
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Media
Imports System.ComponentModel
Imports System.Globalization

Namespace ASP
    ''' <summary>
    ''' This class builds the page's control tree from the markup and adds it on top of the
    ''' NS_NSPatientTrackingEntry code-behind.
    ''' </summary>
    <System.Runtime.CompilerServices.CompilerGlobalScope()> _
    Public Class ns_nspatienttrackingentry_aspx
        Inherits Global.NS_NSPatientTrackingEntry
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' These fields are shared across all instances and filled by the first constructed page.
        ''' Later requests reuse the same resource and dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the markup resource read once by the first page instance. FrameworkInitialize
        ''' attaches it at offset 0 on every request, and each CreateResourceBasedLiteralControl
        ''' call reads its byte range from it, so all instances render static markup from this one
        ''' object.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Holds the wrapped form of the two dependency paths. FrameworkInitialize passes it to
        ''' AddWrappedFileDependencies on every request; the constructor only fills it.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' DebuggerNonUserCode makes the debugger step over this member by default. A new instance
        ''' is constructed for each request, but only the first one to find the flag False fills the
        ''' shared fields.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            ' Relative URLs such as "../css/..." and "../img/..." in the markup resolve against
            ' this path.
            Me.AppRelativeVirtualPath = "~/NS/NSPatientTrackingEntry.aspx"
            ' Once the flag is True, later instances skip straight to the timeout line. So the
            ' resource and dependency list are read only once per application domain.
            If Not __initialized Then
                ' ReadStringResource returns the resource embedded with this page type. Nothing in
                ' the shared block depends on request data, so it can be cached across requests.
                __stringResource = Me.ReadStringResource()
                ' A VB upper bound of 1 gives two slots, one for the markup file and one for the
                ' code file.
                Dim dependencies(1) As String
                ' Both paths use the "~" app-root form, matching AppRelativeVirtualPath above, so
                ' they do not depend on where the application is mounted.
                dependencies(0) = "~/NS/NSPatientTrackingEntry.aspx"
                ' The code-behind file is listed too, so a change to either file marks cached
                ' output built from them as stale.
                dependencies(1) = "~/NS/NSPatientTrackingEntry.aspx.vb"
                ' These are added to the response's file dependencies in FrameworkInitialize, so
                ' cached output is tied to both files.
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                ' The flag is set last, after both shared fields are assigned. So on this thread a
                ' True flag always means both fields are filled.
                __initialized = True
            End If
            ' ScriptTimeout is in seconds: 30,000,000 s is about 347 days. ASP.NET applies it only
            ' when debug compilation is off.
            Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returns False to match AutoEventWireup="false". Handlers such as Page_Load are not
        ''' attached by name, so they need explicit Handles clauses.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Renders as a meta element whose http-equiv is Content-Type and whose content is
        ''' "text/html; charset=utf-8", declaring UTF-8 to the browser. It is the first child of the
        ''' head, ahead of the title and links.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control3() As HtmlMeta
            Dim meta As New HtmlMeta()
            ' http-equiv is written through the raw attribute collection, so it renders with
            ' exactly this name and value.
            CType(meta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            meta.Content = "text/html; charset=utf-8"
            Return meta
        End Function

        ''' <summary>
        ''' Builds the title element whose only child is a literal holding "Patient Tracking Entry".
        ''' That literal is the text shown in the browser's tab.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control4() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            ' The title text is a parsed literal child rather than a property value, so it renders
            ' exactly as written here.
            parser.AddParsedSubObject(New LiteralControl("Patient Tracking Entry"))
            Return title
        End Function

        ''' <summary>
        ''' Each of the five link builders follows one pattern: set Href, then add rel and type
        ''' through the attribute accessor. Each returns one stylesheet link.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            ' From the page at ~/NS/, "../css/EMRStyle.css" points to the css folder one level up,
            ' at the application root.
            link.Href = "../css/EMRStyle.css"
            ' rel="stylesheet" is what makes the browser apply the file; without it the link is
            ' fetched as nothing useful.
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Second stylesheet, added after EMRStyle.css. For rules of equal specificity, its rules
        ''' win over that file's.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Third stylesheet, added after the two EMR files. Its rules override theirs where
        ''' selectors tie.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/NSStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Links the jQuery UI theme stylesheet from the jqueryui folder.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            ' The path names a specific theme folder and file, so replacing the jQuery UI theme
            ' means changing this string.
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Links the date-time picker stylesheet, last of the five. It therefore wins any ties
        ''' against the earlier sheets.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control9() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' The head is given the id "head". Adding an HtmlHead gives the page a Header, which
        ''' Page.Title and themes rely on.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control2() As HtmlHead
            ' Children render in the order they are added, so the stylesheet links come out before
            ' the remaining head markup in the final slice.
            Dim head As New HtmlHead("head")
            ' The meta element is added first, so the charset declaration comes before the title
            ' and every stylesheet in the rendered head.
            Dim meta As HtmlMeta = __BuildControl__control3()
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(meta)
            Dim title As HtmlTitle = __BuildControl__control4()
            parser.AddParsedSubObject(title)
            ' Stylesheets load in the order they are added: EMRStyle, EMRPatientRecord, NSStyle,
            ' the jQuery UI theme, then the picker. Later sheets take precedence where selectors
            ' tie.
            Dim styleLink As HtmlLink = __BuildControl__control5()
            parser.AddParsedSubObject(styleLink)
            Dim recordLink As HtmlLink = __BuildControl__control6()
            parser.AddParsedSubObject(recordLink)
            Dim stationLink As HtmlLink = __BuildControl__control7()
            parser.AddParsedSubObject(stationLink)
            Dim jqueryUiLink As HtmlLink = __BuildControl__control8()
            parser.AddParsedSubObject(jqueryUiLink)
            Dim pickerLink As HtmlLink = __BuildControl__control9()
            parser.AddParsedSubObject(pickerLink)
            ' Each resource slice is the byte offset and size of the static markup it stands for in
            ' NSPatientTrackingEntry.aspx, which the build embeds as the string resource. Changing
            ' the markup shifts every later offset.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(851, 623, True))
            ' The returned head is added to the page between the html opening literal and the body
            ' literal.
            Return head
        End Function

        ''' <summary>
        ''' Builds the script manager that the UpdatePanel and UpdateProgress on this page need for
        ''' partial postbacks.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ' The base-class field is assigned here so code-behind can reach the control. Any
            ' control built without this step would leave its field as Nothing.
            ScriptManager1 = manager
            ' The ID is set after the field assignment. Code-behind can therefore reach the
            ' control through either the field or FindControl("ScriptManager1").
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        ''' <summary>
        ''' Fills the progress template's container with one static literal: a divLoadStatus div
        ''' with a 40px top margin and the "Processing.. Please Wait..." text. No server controls
        ''' are inside it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control10(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""margin-top:40px;"">" & vbCrLf & "                Processing.. Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        ''' <summary>
        ''' Builds the UpdateProgress whose template is filled by __BuildControl__control10.
        ''' Instantiating the template happens in the progress control, not here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLoadMessage() As UpdateProgress
            Dim progress As New UpdateProgress()
            ' Code-behind reaches this control as divLoadMessage, even though it is an
            ' UpdateProgress and not a div.
            divLoadMessage = progress
            ' With no AssociatedUpdatePanelID set, the progress template appears during any async
            ' postback on the page.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control10))
            progress.ID = "divLoadMessage"
            Return progress
        End Function

        ''' <summary>
        ''' The patient detail labels are empty divs that code-behind fills. Each one is assigned to
        ''' its base-class field, given an ID, and set bold through an inline style.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_pId() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_pId = div
            div.ID = "divLbl_pId"
            ' Bold comes from the inline style attribute, so it wins over any font-weight rule
            ' from the linked stylesheets.
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            ' This whitespace literal is a child control. Setting InnerHtml or InnerText on the
            ' div replaces it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Unlike its neighbours, this div gets no whitespace child, so it renders as an empty div
        ''' until its content is set.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_PatientName() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_PatientName = div
            div.ID = "divLbl_PatientName"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Return div
        End Function

        ''' <summary>
        ''' Holds the doctor's name in the first row of the detail table, after the "Doctor" label
        ''' cell.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldiv_DoctorName() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div_DoctorName = div
            div.ID = "div_DoctorName"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the IP number in the second row, next to the "Ip #" label.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_IpNo() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_IpNo = div
            div.ID = "divLbl_IpNo"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the admission date, next to the "Admission Date" label in the second row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_AdmitDate() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_AdmitDate = div
            div.ID = "divLbl_AdmitDate"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the nursing station, the last cell of the second row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_NursingStation() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_NursingStation = div
            div.ID = "divLbl_NursingStation"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the room type, the first value cell of the third row. Its whitespace child is
        ''' indented deeper than the others, which changes only the rendered source.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_RoomType() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_RoomType = div
            div.ID = "divLbl_RoomType"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the room, between the room type and bed cells of the third row.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlDiv_Room() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Div_Room = div
            div.ID = "Div_Room"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the bed number, the last cell of the detail table.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldivLbl_BedNo() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            divLbl_BedNo = div
            div.ID = "divLbl_BedNo"
            CType(div, IAttributeAccessor).SetAttribute("style", "font-weight:bold;")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' The hidden fields below each carry one value across postbacks. HtmlInputHidden reads its
        ''' posted value back into Value during postback data loading.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhdnInpatNo() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnInpatNo = hidden
            ' TemplateControl ties the control to this page for URL resolution and
            ' template-related lookups, since it is built inside the UpdatePanel's template.
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnInpatNo"
            Return hidden
        End Function

        ''' <summary>
        ''' Hidden field for a bed code. It starts empty, because no Value is set here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhdnBedCode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnBedCode = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnBedCode"
            Return hidden
        End Function

        ''' <summary>
        ''' Hidden field for a doctor number. It starts empty, like hdnInpatNo and hdnBedCode.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhdnDocNo() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDocNo = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnDocNo"
            Return hidden
        End Function

        ''' <summary>
        ''' Only this hidden field has a built-in starting value; the other four render with no
        ''' value.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhdnPatInOut() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnPatInOut = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnPatInOut"
            ' This is the starting value rendered on first load. After that the field holds
            ' whatever the browser posts back.
            hidden.Value = "O"
            Return hidden
        End Function

        ''' <summary>
        ''' Hidden field for a serial number. It starts empty, so a first-load read of its Value
        ''' returns an empty string.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhdnSMSlNo() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnSMSlNo = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnSMSlNo"
            Return hidden
        End Function

        ''' <summary>
        ''' Text input for the out date and time. It is 80% of its wrapper's width, and its posted
        ''' text is read back through Value.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtDateTimePatientOut() As HtmlInputText
            Dim input As New HtmlInputText()
            txtDateTimePatientOut = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtDateTimePatientOut"
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 80%")
            ' The Mandatory class is a CSS and client-side marker only; no validator control is
            ' built for this input in this tree.
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return input
        End Function

        ''' <summary>
        ''' Hidden companion to the out date-time input, placed right after it in the same wrapper
        ''' div. Unlike the other hidden fields, it gets no TemplateControl here.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlhdnDateTimePatientOut() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hdnDateTimePatientOut = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnDateTimePatientOut"
            Return hidden
        End Function

        ''' <summary>
        ''' Wraps the out date-time input and its hidden companion. The div has no ID and no field,
        ''' so code-behind cannot reach it directly.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control12() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            CType(div, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            CType(div, IAttributeAccessor).SetAttribute("style", "border-style: none; width: 64%")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            ' The child order is input, then hidden field, with whitespace literals between them,
            ' so the hidden field renders right after the text box.
            Dim patientOut As HtmlInputText = __BuildControltxtDateTimePatientOut()
            parser.AddParsedSubObject(patientOut)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim patientOutHidden As HtmlInputHidden = __BuildControlhdnDateTimePatientOut()
            parser.AddParsedSubObject(patientOutHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return div
        End Function

        ''' <summary>
        ''' Text area for the out reason. Its Value holds the posted text after a postback.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtReasonOut() As HtmlTextArea
            Dim area As New HtmlTextArea()
            txtReasonOut = area
            area.ID = "txtReasonOut"
            CType(area, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            CType(area, IAttributeAccessor).SetAttribute("class", "Mandatory")
            ' The 450-character limit is a browser attribute; posted text reaching the server is
            ' not checked against it here.
            CType(area, IAttributeAccessor).SetAttribute("maxlength", "450")
            Return area
        End Function

        ''' <summary>
        ''' Wraps the out reason text area. It uses the same class and 64% width as the date
        ''' wrapper, so both fields line up in the layout.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlDiv2() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Div2 = div
            div.ID = "Div2"
            CType(div, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            CType(div, IAttributeAccessor).SetAttribute("style", "border-style: none; width: 64%")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim reasonOut As HtmlTextArea = __BuildControltxtReasonOut()
            parser.AddParsedSubObject(reasonOut)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return div
        End Function

        ''' <summary>
        ''' No items or data source are set here, so the list renders empty until items are added or
        ''' bound to it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlChkBxLstLocation() As CheckBoxList
            Dim list As New CheckBoxList()
            ChkBxLstLocation = list
            ' A theme skin is applied before the ID is set, so later property assignments override
            ' skin values.
            list.ApplyStyleSheetSkin(Me)
            list.ID = "ChkBxLstLocation"
            Return list
        End Function

        ''' <summary>
        ''' Wraps the location checkbox list. Unlike the other wrappers it has a 50% height and
        ''' padding.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlDiv3() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Div3 = div
            div.ID = "Div3"
            CType(div, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            CType(div, IAttributeAccessor).SetAttribute("style", "height: 50%; width: 65%; padding: 5px;")
            Dim parser As IParserAccessor = div
            ' This slice opens the inner div that holds the checkbox list, and the literal after
            ' the list closes it.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6659, 69, True))
            ' The list sits between the resource slice that opens an inner div and the inline
            ' literal that closes it. Moving it outside that pair would break the nesting.
            Dim locationList As CheckBoxList = __BuildControlChkBxLstLocation()
            parser.AddParsedSubObject(locationList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </div>" & vbCrLf & "                            "))
            Return div
        End Function

        ''' <summary>
        ''' Text input for the in date and time, built like the out input with the Mandatory class
        ''' and 80% width. It has no hidden companion.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtDateTimePatientIn() As HtmlInputText
            Dim input As New HtmlInputText()
            txtDateTimePatientIn = input
            CType(input, IAttributeAccessor).SetAttribute("type", "text")
            input.ID = "txtDateTimePatientIn"
            CType(input, IAttributeAccessor).SetAttribute("style", "width: 80%")
            CType(input, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return input
        End Function

        ''' <summary>
        ''' Wraps the in date-time input, matching the out date wrapper's class and width.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlDiv1() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Div1 = div
            div.ID = "Div1"
            CType(div, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            CType(div, IAttributeAccessor).SetAttribute("style", "border-style: none; width: 64%")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim patientIn As HtmlInputText = __BuildControltxtDateTimePatientIn()
            parser.AddParsedSubObject(patientIn)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return div
        End Function

        ''' <summary>
        ''' Text area for the in reason, with the same 450-character attribute as the out reason.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControltxtReasonIn() As HtmlTextArea
            Dim area As New HtmlTextArea()
            txtReasonIn = area
            area.ID = "txtReasonIn"
            CType(area, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            CType(area, IAttributeAccessor).SetAttribute("class", "Mandatory")
            CType(area, IAttributeAccessor).SetAttribute("maxlength", "450")
            Return area
        End Function

        ''' <summary>
        ''' Wraps the in reason text area. It is the last field wrapper inside the entry form.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlDiv4() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Div4 = div
            div.ID = "Div4"
            CType(div, IAttributeAccessor).SetAttribute("class", "bedshift_popup_txt2")
            CType(div, IAttributeAccessor).SetAttribute("style", "border-style: none; width: 64%")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim reasonIn As HtmlTextArea = __BuildControltxtReasonIn()
            parser.AddParsedSubObject(reasonIn)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return div
        End Function

        ''' <summary>
        ''' The red, centered style suits a single message line. The div starts empty apart from
        ''' whitespace, so any message shown comes from code that sets its content.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldiv_patOut() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div_patOut = div
            div.ID = "div_patOut"
            CType(div, IAttributeAccessor).SetAttribute("style", "width: 100%; color: Red;margin-top:5px; text-align: center")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                     "))
            Return div
        End Function

        ''' <summary>
        ''' Holds the whole entry form: out time, out reason, locations, in time and in reason, then
        ''' the message div. It is a child of the UpdatePanel's content.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldiv_trackingEntry() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div_trackingEntry = div
            div.TemplateControl = Me
            div.ID = "div_trackingEntry"
            CType(div, IAttributeAccessor).SetAttribute("style", "margin-top: 3px; height: 100%; box-sizing: border-box; width: 100%; padding: 10px;")
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder")
            Dim parser As IParserAccessor = div
            ' Static markup slices and controls are interleaved, so the order of these calls is
            ' the order of the rendered HTML.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5014, 523, True))
            Dim patientOutDiv As HtmlGenericControl = __BuildControl__control12()
            parser.AddParsedSubObject(patientOutDiv)
            ' Worked offsets: the first slice covers 5014 to 5537. The 352 bytes up to 5889 are
            ' the out date-time wrapper, which is rendered from controls and not from the
            ' resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5889, 196, True))
            Dim reasonOutDiv As HtmlGenericControl = __BuildControlDiv2()
            parser.AddParsedSubObject(reasonOutDiv)
            ' 5889 plus 196 is 6085; the bytes up to 6359 are the out reason wrapper. This slice
            ' then covers 6359 to 6554.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6359, 195, True))
            Dim locationDiv As HtmlGenericControl = __BuildControlDiv3()
            parser.AddParsedSubObject(locationDiv)
            ' The location wrapper fills 6554 to 6877, including its own inner slice at 6659 to
            ' 6728. This slice then covers 6877 to 7081.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6877, 204, True))
            Dim patientInDiv As HtmlGenericControl = __BuildControlDiv1()
            parser.AddParsedSubObject(patientInDiv)
            ' The label for the in reason is an inline literal rather than a resource slice, so
            ' its text can be edited here directly.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div class=""bedshift_popup_txt1"" style=""margin-left: 5px;"">" & vbCrLf & "                                Reason" & vbCrLf & "                            </div>" & vbCrLf & "                            "))
            Dim reasonInDiv As HtmlGenericControl = __BuildControlDiv4()
            parser.AddParsedSubObject(reasonInDiv)
            ' Closes the two wrapper divs opened by the earlier slices. The message div added next
            ' is therefore still inside div_trackingEntry but outside those wrappers.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & vbCrLf & "                    </div>" & vbCrLf & vbCrLf & "                      "))
            Dim patOutDiv As HtmlGenericControl = __BuildControldiv_patOut()
            parser.AddParsedSubObject(patOutDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Header template for the history list. It adds one resource slice of 1084 bytes, which
        ''' the Repeater instantiates once per binding.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control13(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(8403, 1084, True))
        End Sub

        ''' <summary>
        ''' Builds the literal for a single table row. Only the five bound strings change between
        ''' rows; the six static strings are shared markup.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControl__control15() As DataBoundLiteralControl
            ' 6 static strings and 5 bound values render alternately: static0, value0, static1,
            ' and so on, ending with static5. The static count must always be one more than the
            ' bound count.
            Dim literal As New DataBoundLiteralControl(6, 5)
            ' TemplateControl is set because the row is created inside the Repeater's item
            ' template, away from the page's own tree building.
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                            <tr>" & vbCrLf & "                                <td style=""width:3%;"">" & vbCrLf & "                                    ")
            literal.SetStaticString(1, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width:12%;"">" & vbCrLf & "                                    ")
            literal.SetStaticString(2, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""white-space:normal;width:70%;word-break: break-word;"">" & vbCrLf & "                                    ")
            literal.SetStaticString(3, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width:4%"">" & vbCrLf & "                                    ")
            literal.SetStaticString(4, vbCrLf & "                                </td>" & vbCrLf & "                                <td style=""width:11%"">" & vbCrLf & "                                    ")
            literal.SetStaticString(5, vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        ")
            ' The values are filled only when DataBinding fires, which happens when the Repeater
            ' binds each item. Before that, the five bound slots are empty.
            AddHandler literal.DataBinding, AddressOf __DataBind__control15
            Return literal
        End Function

        ''' <summary>
        ''' This runs once per item while the Repeater binds. DataItem("...") is late-bound, so each
        ''' item must expose a default indexer by column name, such as a DataRowView.
        ''' </summary>
        Public Sub __DataBind__control15(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim item As RepeaterItem
            ' The sender is always the row literal built by __BuildControl__control15, because
            ' that is the only control this handler is attached to.
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' The binding container of a row literal is its RepeaterItem, which supplies ItemIndex
            ' and DataItem.
            item = CType(target.BindingContainer, RepeaterItem)
            ' ItemIndex is zero-based, so the first row shows 1.
            target.SetDataBoundString(0, Convert.ToString(item.ItemIndex + 1, CultureInfo.CurrentCulture))
            ' Text columns are HTML-encoded because they carry user-entered reasons.
            ' Convert.ToString turns DBNull or Nothing into an empty string, so a missing date
            ' shows an empty cell.
            target.SetDataBoundString(1, HttpUtility.HtmlEncode(Convert.ToString(item.DataItem("SMOutDate"), CultureInfo.CurrentCulture)))
            target.SetDataBoundString(2, HttpUtility.HtmlEncode(Convert.ToString(item.DataItem("SMOutReason"), CultureInfo.CurrentCulture)))
            ' This value is not HTML-encoded, so only the two fixed img literals may ever reach
            ' it. Any status other than "P" renders the Approved icon.
            target.SetDataBoundString(3, Convert.ToString(IIf(item.DataItem("SMInOutStatus") = "P", "<img src='../img/pending.png' style='width:16px;height:16px' title='Pending'>", "<img src='../img/Approved.png' style='width:16px;height:16px' title='Approved'>"), CultureInfo.CurrentCulture))
            ' The in date is encoded like the out date. For the first bound row, ItemIndex 0 gives
            ' a row number of "1", and the tenth row shows "10".
            target.SetDataBoundString(4, HttpUtility.HtmlEncode(Convert.ToString(item.DataItem("SMIndate"), CultureInfo.CurrentCulture)))
        End Sub

        ''' <summary>
        ''' Item template body. Each instantiation builds a fresh row literal, so every RepeaterItem
        ''' owns its own bound strings.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control14(ByVal container As Control)
            Dim row As DataBoundLiteralControl = __BuildControl__control15()
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(row)
        End Sub

        ''' <summary>
        ''' Footer template: a literal that closes the table opened by the header slice.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control16(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </table>" & vbCrLf & "                        "))
        End Sub

        ''' <summary>
        ''' No DataSource is set here. When it is bound to an empty source, the header and footer
        ''' still render, giving a table with no rows.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlrptrPatTrackingList() As Repeater
            Dim list As New Repeater()
            rptrPatTrackingList = list
            ' Templates are built again for every row at bind time. The header opens the table and
            ' the footer closes it, so item rows only form valid HTML between the two.
            list.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control13))
            list.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control14))
            list.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control16))
            list.ID = "rptrPatTrackingList"
            Return list
        End Function

        ''' <summary>
        ''' Wraps the history Repeater. It has the same LGBorder class and box sizing as
        ''' div_trackingEntry, so the two views occupy the same space.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControldiv_TrackingList() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div_TrackingList = div
            div.TemplateControl = Me
            div.ID = "div_TrackingList"
            ' The list starts hidden. The View Previous and Back buttons call the client functions
            ' named in their onclick attributes.
            CType(div, IAttributeAccessor).SetAttribute("style", "display: none; height: 100%;margin-top: 3px;width: 100%;box-sizing: border-box;padding:10px;")
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim trackingList As Repeater = __BuildControlrptrPatTrackingList()
            parser.AddParsedSubObject(trackingList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        ''' <summary>
        ''' Button that switches to the history view. It is an HtmlInputButton whose click runs only
        ''' the client function in its onclick attribute.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlViewButton() As HtmlInputButton
            Dim button As New HtmlInputButton()
            ViewButton = button
            button.TemplateControl = Me
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "ViewButton"
            button.Value = "View Previous"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            ' A "button"-type input does not submit the form, so this click runs only client
            ' script from NSPatientTrackingEntry.js.
            CType(button, IAttributeAccessor).SetAttribute("onclick", "DisplayPreviousEntryView()")
            CType(button, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 100px;")
            Return button
        End Function

        ''' <summary>
        ''' Back button that returns from the history view. It starts with display:none, so it is
        ''' invisible until client script changes its style.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnBack() As HtmlInputButton
            Dim button As New HtmlInputButton()
            btnBack = button
            button.TemplateControl = Me
            CType(button, IAttributeAccessor).SetAttribute("type", "button")
            button.ID = "btnBack"
            button.Value = "Back"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            ' DisplayBack() is the client function that runs on click. Like the view button, it
            ' does not submit the form.
            CType(button, IAttributeAccessor).SetAttribute("onclick", "DisplayBack()")
            CType(button, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 100px;display:none;")
            Return button
        End Function

        ''' <summary>
        ''' This button starts hidden through its inline style, but it is still a server control
        ''' that posts back when shown and clicked.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtnClearBack() As Button
            ' A server Button with default submit behaviour, unlike the two HtmlInputButtons
            ' beside it.
            Dim button As New Button()
            btnClearBack = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "btnClearBack"
            button.Text = "Clear"
            ' The capitalised "Style" key goes into the raw attribute collection. HTML attribute
            ' names are case-insensitive, so browsers still apply it as the inline style.
            CType(button, IAttributeAccessor).SetAttribute("Style", "height: 30px; width: 100px;display:none;")
            button.CssClass = "NewButton"
            Return button
        End Function

        ''' <summary>
        ''' A server Button inside the UpdatePanel content triggers an async postback rather than a
        ''' full page load.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlbtSave() As Button
            ' The save button posts the form inside the UpdatePanel, carrying the hidden fields,
            ' dates, reasons and location checks with it.
            Dim button As New Button()
            btSave = button
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            CType(button, IAttributeAccessor).SetAttribute("name", "SaveButton")
            button.CssClass = "NewButton"
            button.ID = "btSave"
            ' The Alt+S in the text is only a label; no AccessKey is set on this control here.
            button.Text = "Save[Alt+S]"
            CType(button, IAttributeAccessor).SetAttribute("Style", " height: 30px; width: 100px;")
            Return button
        End Function

        ''' <summary>
        ''' Builds the UpdatePanel's content in render order: the five hidden fields, the entry
        ''' form, the history list, then the button row. The button row is opened by the slice at
        ''' 11010 and closed by the slice at 12095.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControl__control11(ByVal container As Control)
            Dim parser As IParserAccessor = container
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div>" & vbCrLf & "                    "))
            Dim inpatNo As HtmlInputHidden = __BuildControlhdnInpatNo()
            parser.AddParsedSubObject(inpatNo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim bedCode As HtmlInputHidden = __BuildControlhdnBedCode()
            parser.AddParsedSubObject(bedCode)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim docNo As HtmlInputHidden = __BuildControlhdnDocNo()
            parser.AddParsedSubObject(docNo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim patInOut As HtmlInputHidden = __BuildControlhdnPatInOut()
            parser.AddParsedSubObject(patInOut)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim slNo As HtmlInputHidden = __BuildControlhdnSMSlNo()
            parser.AddParsedSubObject(slNo)
            ' The hidden fields sit inside the panel, so their values post back and are refreshed
            ' on every partial update.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & vbCrLf & "                "))
            Dim trackingEntry As HtmlGenericControl = __BuildControldiv_trackingEntry()
            parser.AddParsedSubObject(trackingEntry)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              " & vbCrLf & "              " & vbCrLf & "             " & vbCrLf & "                "))
            Dim trackingListDiv As HtmlGenericControl = __BuildControldiv_TrackingList()
            parser.AddParsedSubObject(trackingListDiv)
            ' The 113-byte slice opens the button table and first cell, so the view button renders
            ' inside it.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(11010, 113, True))
            Dim viewPrevious As HtmlInputButton = __BuildControlViewButton()
            parser.AddParsedSubObject(viewPrevious)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                             <td>" & vbCrLf & "                                 "))
            Dim back As HtmlInputButton = __BuildControlbtnBack()
            parser.AddParsedSubObject(back)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
            Dim clearBack As Button = __BuildControlbtnClearBack()
            parser.AddParsedSubObject(clearBack)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td>" & vbCrLf & "                                  "))
            Dim save As Button = __BuildControlbtSave()
            parser.AddParsedSubObject(save)
            ' The final 155-byte slice closes the button table and the content markup that the
            ' panel wraps.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12095, 155, True))
        End Sub

        ''' <summary>
        ''' UpdateMode and ChildrenAsTriggers are left at their defaults, so the panel refreshes on
        ''' every async postback and its child buttons trigger partial updates.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            UpdatePanel1 = panel
            ' The content template is instantiated by the UpdatePanel itself, so its controls
            ' exist only after the panel initializes them.
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control11))
            panel.ID = "UpdatePanel1"
            Return panel
        End Function

        ''' <summary>
        ''' The single server form. Every posting control on the page, including the UpdatePanel's
        ''' content, is nested inside it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Function __BuildControlform1() As HtmlForm
            Dim form As New HtmlForm()
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "             "))
            ' The ScriptManager is added before the UpdateProgress and the UpdatePanel, because
            ' both look up the page's ScriptManager during their own initialization.
            Dim manager As ScriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & vbCrLf & "       "))
            Dim progress As UpdateProgress = __BuildControldivLoadMessage()
            parser.AddParsedSubObject(progress)
            ' This 349-byte slice opens the patient detail table up to the first value cell. The
            ' inline literals after it supply the label cells between the value divs.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1891, 349, True))
            Dim patientId As HtmlGenericControl = __BuildControldivLbl_pId()
            parser.AddParsedSubObject(patientId)
            ' Label text such as "Patient Name" is inline here, so renaming a label changes this
            ' literal and not a resource offset.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        Patient Name" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                             "))
            Dim patientName As HtmlGenericControl = __BuildControldivLbl_PatientName()
            parser.AddParsedSubObject(patientName)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        Doctor" & vbCrLf & "                    </td>" & vbCrLf & "                    <td>" & vbCrLf & "                        "))
            Dim doctorName As HtmlGenericControl = __BuildControldiv_DoctorName()
            parser.AddParsedSubObject(doctorName)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "           <tr>" & vbCrLf & "               <td>" & vbCrLf & "                       Ip #" & vbCrLf & "               </td>" & vbCrLf & "               <td>" & vbCrLf & "                    "))
            Dim ipNo As HtmlGenericControl = __BuildControldivLbl_IpNo()
            parser.AddParsedSubObject(ipNo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "               </td>" & vbCrLf & "               <td>" & vbCrLf & "                    Admission Date" & vbCrLf & "               </td>" & vbCrLf & "               <td>" & vbCrLf & "                   "))
            Dim admitDate As HtmlGenericControl = __BuildControldivLbl_AdmitDate()
            parser.AddParsedSubObject(admitDate)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "               </td>" & vbCrLf & "               <td>" & vbCrLf & "                    Nursing Station" & vbCrLf & "               " & vbCrLf & "               </td>" & vbCrLf & "               <td>" & vbCrLf & "                    "))
            Dim nursingStation As HtmlGenericControl = __BuildControldivLbl_NursingStation()
            parser.AddParsedSubObject(nursingStation)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "               </td>" & vbCrLf & "           </tr>" & vbCrLf & "          <tr>" & vbCrLf & "              <td>" & vbCrLf & "                     Room Type" & vbCrLf & "              </td>" & vbCrLf & "              <td>" & vbCrLf & "                    "))
            Dim roomType As HtmlGenericControl = __BuildControldivLbl_RoomType()
            parser.AddParsedSubObject(roomType)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              </td>" & vbCrLf & "              <td>" & vbCrLf & "                  Room" & vbCrLf & "              </td>" & vbCrLf & "              <td>" & vbCrLf & "                   "))
            Dim room As HtmlGenericControl = __BuildControlDiv_Room()
            parser.AddParsedSubObject(room)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              </td>" & vbCrLf & "              <td>" & vbCrLf & "                  Bed" & vbCrLf & "              </td>" & vbCrLf & "              <td>" & vbCrLf & "                   "))
            Dim bedNo As HtmlGenericControl = __BuildControldivLbl_BedNo()
            parser.AddParsedSubObject(bedNo)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "              </td>" & vbCrLf & "          </tr>" & vbCrLf & "            </table>" & vbCrLf & "            </div>" & vbCrLf & "       " & vbCrLf & "        "))
            ' Only the content of this panel is re-rendered on a partial postback. The patient
            ' detail divs above sit outside it, so changes made to them during an async postback
            ' do not reach the browser.
            Dim panel As UpdatePanel = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            ' Closes the wrapper div opened in the slice at 1891, before the form ends.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return form
        End Function

        ''' <summary>
        ''' This builds the entire page: doctype and html literals, then the head, body and form, in
        ''' render order.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub __BuildControlTree(ByVal page As ns_nspatienttrackingentry_aspx)
            ' Culture is set before any control exists, so the CurrentCulture formatting used when
            ' binding (for example, dates in SMOutDate) follows the request's culture.
            InitializeCulture()
            ' The page itself receives the top-level children: the doctype and html literal, the
            ' head, the body opening, the form, then the closing tags.
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            Dim head As HtmlHead = __BuildControl__control2()
            ' The head is added before any body content, so its meta and stylesheet links come
            ' first in the response.
            parser.AddParsedSubObject(head)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            Dim form As HtmlForm = __BuildControlform1()
            ' The form carries all interactive content; the body literals around it hold no server
            ' controls.
            parser.AddParsedSubObject(form)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub FrameworkInitialize()
            ' The base call runs first, so framework setup is done before this page adds its own
            ' resource, tree and dependencies.
            MyBase.FrameworkInitialize()
            ' The string resource must be attached before the tree is built, because every
            ' CreateResourceBasedLiteralControl call reads its markup by offset from it.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' The control tree is rebuilt for every request, since each request gets a new page
            ' instance. Only the resource and dependency list are shared.
            __BuildControlTree(Me)
            ' The dependencies are added after the tree is built, on every request, using the list
            ' wrapped once in the constructor.
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation for form, query and cookie values. A posted reason
            ' containing markup-like text such as "<b" raises HttpRequestValidationException when
            ' those values are read.
            Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Function GetTypeHashCode() As Integer
            ' This value is mixed into view state validation, so posted view state only
            ' round-trips to a page type reporting the same number.
            Return -922901421
        End Function

        ''' <summary>
        ''' Delegates straight to the base Page pipeline, which calls FrameworkInitialize, runs the
        ''' page events and renders the built tree.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
