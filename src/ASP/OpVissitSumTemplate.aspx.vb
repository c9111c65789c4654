' Builds the page's server control tree. The head holds three stylesheet links. The form holds a
' ScriptManager, an UpdateProgress and an UpdatePanel. The panel holds a department picker, entry
' fields, a Repeater table bound to columns such as OTC_DESC and OTN_SORTORDER, and a hidden box
' with from/to department lists and a Transfer button. FrameworkInitialize drives it all: it
' points the page at its shared string resource, builds the tree top-down through the
' __BuildControl methods, registers file dependencies and turns on request validation. Large
' static markup is cut from that resource by offset and length, each slice starting where the
' previous one ended. Named controls are stored in fields inherited from the base page, which is
' how that class reaches them, while per-row controls are filled by the __DataBinding handlers.
Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls


Namespace ASP
''' <summary>
''' Derives from the code-behind class and only assembles controls, so page logic lives in the base.
''' Implementing IRequiresSessionState gives each request read-write session access.
''' </summary>
<System.Runtime.CompilerServices.CompilerGlobalScope()>
Public Class emr_opvissitsumtemplate_aspx
    Inherits Global.EMR_OpVissitSumTemplate
    Implements System.Web.SessionState.IRequiresSessionState

    ''' <summary>
    ''' Shared across all instances in the app domain. It is set once the first constructor has
    ''' loaded the string resource and dependency list, so later instances reuse them.
    ''' </summary>
    Private Shared __initialized As Boolean
    ''' <summary>
    ''' Holds the resource that every CreateResourceBasedLiteralControl call reads from, once
    ''' SetStringResourcePointer has pointed the page at it in FrameworkInitialize.
    ''' </summary>
    Private Shared __stringResource As Object
    ''' <summary>
    ''' Wrapped list of the two files the page depends on. It is built once in the constructor and
    ''' added again on each request in FrameworkInitialize.
    ''' </summary>
    Private Shared __fileDependencies As Object

#Region "Constructor"
    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/EMR/OpVissitSumTemplate.aspx"
        ' Only the first instance fills the shared fields; later constructions go straight to the
        ' timeout.
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            ' dependencies(1) declares an upper bound of 1, so the array has exactly the two slots
            ' filled below.
            Dim dependencies(1) As String
            dependencies(0) = "~/EMR/OpVissitSumTemplate.aspx"
            dependencies(1) = "~/EMR/OpVissitSumTemplate.aspx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
        ' ScriptTimeout is in seconds and is set on every construction, outside the one-time
        ' block. 30000000 seconds is about 347 days (30000000 / 86400).
        Server.ScriptTimeout = 30000000
    End Sub
#End Region

    ''' <summary>
    ''' Returning False means handlers such as Page_Load are not hooked up by method name, so the
    ''' base class must attach its page events itself.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Adds an empty title element; Page.Title can fill it at run time because the head holds an
    ''' HtmlTitle control.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlTitle() As HtmlTitle
        Dim pageTitle As New HtmlTitle()
        Return pageTitle
    End Function

    ''' <summary>
    ''' The stylesheet hrefs are relative to this page's folder, so they only resolve while the page
    ''' stays one level below the CSS and jqueryui folders.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlStyleLink() As HtmlLink
        Dim styleLink As New HtmlLink()
        styleLink.Href = "../CSS/EMRStyle.css"
        DirectCast(styleLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        DirectCast(styleLink, IAttributeAccessor).SetAttribute("type", "text/css")
        Return styleLink
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlPatientRecordStyleLink() As HtmlLink
        Dim styleLink As New HtmlLink()
        styleLink.Href = "../CSS/EMRPatientRecord.css"
        DirectCast(styleLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        DirectCast(styleLink, IAttributeAccessor).SetAttribute("type", "text/css")
        Return styleLink
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlJQueryUIStyleLink() As HtmlLink
        Dim styleLink As New HtmlLink()
        styleLink.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
        DirectCast(styleLink, IAttributeAccessor).SetAttribute("rel", "stylesheet")
        Return styleLink
    End Function

    ''' <summary>
    ''' Children are added in render order: title, the two site stylesheets, the jQuery UI theme,
    ''' then the first resource slice. Anything in that slice therefore renders after all three
    ''' links.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlHead() As HtmlHead
        Dim pageHead As New HtmlHead("head")
        Dim pageTitle As HtmlTitle = __BuildControlTitle()
        Dim styleLink As HtmlLink
        Dim patientRecordLink As HtmlLink
        Dim jqueryUiLink As HtmlLink
        Dim parserAccessor As IParserAccessor = pageHead
        parserAccessor.AddParsedSubObject(pageTitle)
        styleLink = __BuildControlStyleLink()
        parserAccessor.AddParsedSubObject(styleLink)
        patientRecordLink = __BuildControlPatientRecordStyleLink()
        parserAccessor.AddParsedSubObject(patientRecordLink)
        jqueryUiLink = __BuildControlJQueryUIStyleLink()
        parserAccessor.AddParsedSubObject(jqueryUiLink)
        ' Slice 0 to 12166 of the string resource. The next slice, used by the Repeater header,
        ' starts at 12166, so the slices are consecutive in the order the builders use them.
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 12166, True))
        Return pageHead
    End Function

    ''' <summary>
    ''' Storing the instance in ScriptManager1 exposes it to the base class. The form adds it before
    ''' the UpdateProgress and UpdatePanel, which need a ScriptManager earlier on the page.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim manager As New ScriptManager()
        ScriptManager1 = manager
        manager.ID = "ScriptManager1"
        Return manager
    End Function

    ''' <summary>
    ''' Fills the progress template with a single literal div holding the waiting message, created
    ''' anew each time the template is instantiated.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlProgressTemplate(ByVal container As Control)
        Dim parserAccessor As IParserAccessor = container
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
    End Sub

    ''' <summary>
    ''' No AssociatedUpdatePanelID is set, so the template shows during any asynchronous postback on
    ''' the page, including those fired by the UpdatePanel1 triggers.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlupdateProgress1() As UpdateProgress
        Dim progress As New UpdateProgress()
        updateProgress1 = progress
        progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlProgressTemplate))
        progress.ID = "updateProgress1"
        Return progress
    End Function

    ''' <summary>
    ''' No options are added here, so the department list renders empty unless items are filled at
    ''' run time before rendering.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCmbDept() As HtmlSelect
        Dim selectControl As New HtmlSelect()
        CmbDept = selectControl
        selectControl.TemplateControl = Me
        selectControl.Name = "CmbDept"
        selectControl.ID = "CmbDept"
        Return selectControl
    End Function

    ''' <summary>
    ''' Type button means the click does not submit a form by itself. Its ServerClick event is
    ''' registered below as an asynchronous trigger of UpdatePanel1.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnShow() As HtmlInputButton
        Dim button As New HtmlInputButton()
        BtnShow = button
        button.TemplateControl = Me
        DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
        button.ID = "BtnShow"
        DirectCast(button, IAttributeAccessor).SetAttribute("class", "NewButton")
        button.Value = "Show"
        Return button
    End Function

    ''' <summary>
    ''' MaxLength 2 caps typed input at two characters, so with digits only the largest value is 99.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtSortOrdr() As HtmlInputText
        Dim textBox As New HtmlInputText()
        txtSortOrdr = textBox
        textBox.TemplateControl = Me
        DirectCast(textBox, IAttributeAccessor).SetAttribute("type", "text")
        textBox.ID = "txtSortOrdr"
        DirectCast(textBox, IAttributeAccessor).SetAttribute("class", "Mandatory")
        textBox.MaxLength = 2
        ' The handler returns isNumber(event), so a keystroke is kept only when that function
        ' returns true.
        DirectCast(textBox, IAttributeAccessor).SetAttribute("onkeypress", "return isNumber(event)")
        DirectCast(textBox, IAttributeAccessor).SetAttribute("style", "width: 230px;")
        Return textBox
    End Function

    ''' <summary>
    ''' Each ListItem builder fixes a two-letter Value, which is what the select posts, and a
    ''' separate label shown to the user.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlTextAreaItem() As ListItem
        Dim listEntry As New ListItem()
        listEntry.Value = "TA"
        listEntry.Text = "Text Area"
        Return listEntry
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDateItem() As ListItem
        Dim listEntry As New ListItem()
        listEntry.Value = "DT"
        listEntry.Text = "Date Selection"
        Return listEntry
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlNumberItem() As ListItem
        Dim listEntry As New ListItem()
        listEntry.Value = "NM"
        listEntry.Text = "Number"
        Return listEntry
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlNormalTextItem() As ListItem
        Dim listEntry As New ListItem()
        listEntry.Value = "NT"
        listEntry.Text = "Normal Text"
        Return listEntry
    End Function

    ''' <summary>
    ''' Options are added in the order TA, DT, NM, NT. With no selection set, the browser shows Text
    ''' Area first and posts TA.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCmbCntrlType() As HtmlSelect
        Dim selectControl As New HtmlSelect()
        CmbCntrlType = selectControl
        selectControl.TemplateControl = Me
        selectControl.Name = "CmbCntrlType"
        selectControl.ID = "CmbCntrlType"
        DirectCast(selectControl, IAttributeAccessor).SetAttribute("class", "Mandatory")
        DirectCast(selectControl, IAttributeAccessor).SetAttribute("style", "width: 94%;")
        Dim textAreaItem As ListItem = __BuildControlTextAreaItem()
        Dim dateItem As ListItem
        Dim numberItem As ListItem
        Dim normalTextItem As ListItem
        Dim parserAccessor As IParserAccessor = selectControl
        parserAccessor.AddParsedSubObject(textAreaItem)
        dateItem = __BuildControlDateItem()
        parserAccessor.AddParsedSubObject(dateItem)
        numberItem = __BuildControlNumberItem()
        parserAccessor.AddParsedSubObject(numberItem)
        normalTextItem = __BuildControlNormalTextItem()
        parserAccessor.AddParsedSubObject(normalTextItem)
        Return selectControl
    End Function

    ''' <summary>
    ''' hdnOtnSlno and hdnClmname are posted with the form, so values written into them by client
    ''' script or the server survive the round trip without being shown.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnOtnSlno() As HtmlInputHidden
        Dim hidden As New HtmlInputHidden()
        hdnOtnSlno = hidden
        hidden.TemplateControl = Me
        DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hdnOtnSlno"
        Return hidden
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnClmname() As HtmlInputHidden
        Dim hidden As New HtmlInputHidden()
        hdnClmname = hidden
        hidden.TemplateControl = Me
        DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hdnClmname"
        Return hidden
    End Function

    ''' <summary>
    ''' MaxLength 200 on both title boxes is a limit enforced by the browser as the user types.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtActTitle() As HtmlInputText
        Dim textBox As New HtmlInputText()
        txtActTitle = textBox
        textBox.TemplateControl = Me
        DirectCast(textBox, IAttributeAccessor).SetAttribute("type", "text")
        textBox.ID = "txtActTitle"
        DirectCast(textBox, IAttributeAccessor).SetAttribute("class", "Mandatory")
        textBox.MaxLength = 200
        DirectCast(textBox, IAttributeAccessor).SetAttribute("style", "width: 76%;")
        Return textBox
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtReqTitle() As HtmlInputText
        Dim textBox As New HtmlInputText()
        txtReqTitle = textBox
        textBox.TemplateControl = Me
        DirectCast(textBox, IAttributeAccessor).SetAttribute("type", "text")
        textBox.ID = "txtReqTitle"
        DirectCast(textBox, IAttributeAccessor).SetAttribute("class", "Mandatory")
        textBox.MaxLength = 200
        DirectCast(textBox, IAttributeAccessor).SetAttribute("style", "width: 90%;")
        Return textBox
    End Function

    ''' <summary>
    ''' The accesskey s and the label Save[Alt+S] describe the same shortcut, so change them
    ''' together.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnSave() As HtmlInputButton
        Dim button As New HtmlInputButton()
        BtnSave = button
        button.TemplateControl = Me
        DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
        button.ID = "BtnSave"
        DirectCast(button, IAttributeAccessor).SetAttribute("accesskey", "s")
        DirectCast(button, IAttributeAccessor).SetAttribute("class", "NewButton")
        button.Value = "Save[Alt+S]"
        DirectCast(button, IAttributeAccessor).SetAttribute("style", "width:100px; height:30px;")
        Return button
    End Function

    ''' <summary>
    ''' hidepfrm and hidepto sit just before the Repeater inside the panel content, so their values
    ''' are posted with every async postback of the form.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhidepfrm() As HtmlInputHidden
        Dim hidden As New HtmlInputHidden()
        hidepfrm = hidden
        hidden.TemplateControl = Me
        DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidepfrm"
        Return hidden
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidepto() As HtmlInputHidden
        Dim hidden As New HtmlInputHidden()
        hidepto = hidden
        hidden.TemplateControl = Me
        DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hidepto"
        Return hidden
    End Function

    ''' <summary>
    ''' The header is one resource slice, 12166 to 13753 (12166 + 1587), rendered once before the
    ''' first row.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTemplistHeader(ByVal container As Control)
        Dim parserAccessor As IParserAccessor = container
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(12166, 1587, True))
    End Sub

    ''' <summary>
    ''' DataBoundLiteralControl(7, 6) keeps 7 static and 6 bound strings and renders them
    ''' interleaved: static 0, bound 0, static 1, and so on through bound 5, then static 6. That
    ''' yields six cells: row number, OTC_DESC, OTC_DISPLAYDESC, OTC_DBCOLUMNNAME, OTN_SORTORDER and
    ''' CntrlDesc. Static 6 leaves the last cell open, so the hidden inputs added after it land in
    ''' that same cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRowLiteral() As DataBoundLiteralControl
        Dim rowLiteral As New DataBoundLiteralControl(7, 6)
        rowLiteral.TemplateControl = Me
        rowLiteral.SetStaticString(0, vbCrLf & "                            <tr class=""RwData"">" & vbCrLf & "                                <td class=""tblRwIndx"">" & vbCrLf & "                                    ")
        rowLiteral.SetStaticString(1, vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    ")
        rowLiteral.SetStaticString(2, vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    ")
        rowLiteral.SetStaticString(3, vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    ")
        rowLiteral.SetStaticString(4, vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    ")
        rowLiteral.SetStaticString(5, vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                    ")
        rowLiteral.SetStaticString(6, vbCrLf & "                                    ")
        ' The bound strings are set only when DataBind reaches this control; without a DataBind,
        ' the row renders just its static parts.
        AddHandler rowLiteral.DataBinding, AddressOf __DataBindingRowLiteral
        Return rowLiteral
    End Function

    ''' <summary>
    ''' Runs once per Repeater row during DataBind. The sender's BindingContainer is cast to
    ''' RepeaterItem, so this handler only works for controls created by the item template.
    ''' </summary>
    Public Sub __DataBindingRowLiteral(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As RepeaterItem
        Dim rowLiteral As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        item = CType(rowLiteral.BindingContainer, RepeaterItem)
        ' ItemIndex is zero-based, so the first row shows 1 and the third row, index 2, shows 3.
        rowLiteral.SetDataBoundString(0, Convert.ToString(item.ItemIndex + 1, CultureInfo.CurrentCulture))
        ' DataItem is typed Object, so the string index is a late-bound default-member call. Bound
        ' rows must expose these column names, as a DataRowView does, or binding fails at run
        ' time. Convert.ToString turns DBNull into an empty string.
        rowLiteral.SetDataBoundString(1, Convert.ToString(item.DataItem("OTC_DESC"), CultureInfo.CurrentCulture))
        rowLiteral.SetDataBoundString(2, Convert.ToString(item.DataItem("OTC_DISPLAYDESC"), CultureInfo.CurrentCulture))
        rowLiteral.SetDataBoundString(3, Convert.ToString(item.DataItem("OTC_DBCOLUMNNAME"), CultureInfo.CurrentCulture))
        rowLiteral.SetDataBoundString(4, Convert.ToString(item.DataItem("OTN_SORTORDER"), CultureInfo.CurrentCulture))
        rowLiteral.SetDataBoundString(5, Convert.ToString(item.DataItem("CntrlDesc"), CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' No field is assigned because each row gets its own instance. Each RepeaterItem is a naming
    ''' container, so the repeated ID stays unique per row, and server code must look the control up
    ''' within each item.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnOtnSlnoTab() As HtmlInputHidden
        Dim hidden As New HtmlInputHidden()
        hidden.TemplateControl = Me
        DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hdnOtnSlnoTab"
        AddHandler hidden.DataBinding, AddressOf __DataBindinghdnOtnSlnoTab
        Return hidden
    End Function

    ''' <summary>
    ''' Copies the row's SlNo column into the hidden value, so each row posts that value back with
    ''' the form.
    ''' </summary>
    Public Sub __DataBindinghdnOtnSlnoTab(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As RepeaterItem
        Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
        item = CType(hidden.BindingContainer, RepeaterItem)
        hidden.Value = Convert.ToString(item.DataItem("SlNo"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnCntrlType() As HtmlInputHidden
        Dim hidden As New HtmlInputHidden()
        hidden.TemplateControl = Me
        DirectCast(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
        hidden.ID = "hdnCntrlType"
        AddHandler hidden.DataBinding, AddressOf __DataBindinghdnCntrlType
        Return hidden
    End Function

    ''' <summary>
    ''' The visible cell shows CntrlDesc while this hidden field holds OTC_CTRLTYPE, so both columns
    ''' reach the page separately.
    ''' </summary>
    Public Sub __DataBindinghdnCntrlType(ByVal sender As Object, ByVal e As EventArgs)
        Dim item As RepeaterItem
        Dim hidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
        item = CType(hidden.BindingContainer, RepeaterItem)
        hidden.Value = Convert.ToString(item.DataItem("OTC_CTRLTYPE"), CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' ApplyStyleSheetSkin runs before the property assignments, so the values set below take
    ''' precedence over any theme skin.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlImgclear() As ImageButton
        Dim clearButton As New ImageButton()
        clearButton.TemplateControl = Me
        clearButton.ApplyStyleSheetSkin(Me)
        clearButton.ImageUrl = "../Img/Clear.png"
        DirectCast(clearButton, IAttributeAccessor).SetAttribute("Style", "padding: 1px")
        ' CommandName ClearTxt bubbles up as the Repeater's ItemCommand, where a handler can tell
        ' this button apart by that name. Because it sits inside the UpdatePanel content, its
        ' click posts back asynchronously.
        clearButton.CommandName = "ClearTxt"
        clearButton.CssClass = "NewButton imgclear"
        clearButton.ID = "Imgclear"
        clearButton.ToolTip = "Clear"
        Return clearButton
    End Function

    ''' <summary>
    ''' Per-row layout: the bound literal opens six cells and the two hidden inputs sit in the
    ''' sixth. A seventh cell then holds the clear button, and the row is closed.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTemplistItem(ByVal container As Control)
        Dim rowLiteral As DataBoundLiteralControl = __BuildControlRowLiteral()
        Dim slNoHidden As HtmlInputHidden
        Dim cntrlTypeHidden As HtmlInputHidden
        Dim clearButton As ImageButton
        Dim parserAccessor As IParserAccessor = container
        parserAccessor.AddParsedSubObject(rowLiteral)
        slNoHidden = __BuildControlhdnOtnSlnoTab()
        parserAccessor.AddParsedSubObject(slNoHidden)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    "))
        cntrlTypeHidden = __BuildControlhdnCntrlType()
        parserAccessor.AddParsedSubObject(cntrlTypeHidden)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                                <td>" & vbCrLf & "                                     "))
        clearButton = __BuildControlImgclear()
        parserAccessor.AddParsedSubObject(clearButton)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                                </td>" & vbCrLf & "                            </tr>" & vbCrLf & "                        "))
    End Sub

    ''' <summary>
    ''' The footer only closes tbody and table, so it must stay matched with whatever the header
    ''' slice opens before the rows.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTemplistFooter(ByVal container As Control)
        Dim parserAccessor As IParserAccessor = container
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </tbody> </table>" & vbCrLf & "                        "))
    End Sub

    ''' <summary>
    ''' The header, item and footer template builders are invoked when the Repeater creates its
    ''' items: on DataBind, or when items are rebuilt from view state on postback.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlRptrTemplist() As Repeater
        Dim templateRepeater As New Repeater()
        RptrTemplist = templateRepeater
        templateRepeater.TemplateControl = Me
        templateRepeater.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlTemplistHeader))
        templateRepeater.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlTemplistItem))
        templateRepeater.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlTemplistFooter))
        templateRepeater.ID = "RptrTemplist"
        Return templateRepeater
    End Function

    ''' <summary>
    ''' Like CmbDept, both department lists in the copy box are built without options.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlCmbDeptFrom() As HtmlSelect
        Dim selectControl As New HtmlSelect()
        CmbDeptFrom = selectControl
        selectControl.Name = "CmbDeptFrom"
        selectControl.ID = "CmbDeptFrom"
        DirectCast(selectControl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
        Return selectControl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlCmbDeptTo() As HtmlSelect
        Dim selectControl As New HtmlSelect()
        CmbDeptTo = selectControl
        selectControl.Name = "CmbDeptTo"
        selectControl.ID = "CmbDeptTo"
        DirectCast(selectControl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
        Return selectControl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnTransfer() As HtmlInputButton
        Dim button As New HtmlInputButton()
        BtnTransfer = button
        button.Name = "BtnTransfer"
        DirectCast(button, IAttributeAccessor).SetAttribute("type", "button")
        button.ID = "BtnTransfer"
        DirectCast(button, IAttributeAccessor).SetAttribute("class", "NewButton activeEntry")
        button.Value = "Transfer"
        ' Rendered with display:none, so the Transfer button starts hidden and is clickable only
        ' after a client-side style change shows it.
        DirectCast(button, IAttributeAccessor).SetAttribute("style", "float:right;margin-top: -40px; display:none;")
        Return button
    End Function

    ''' <summary>
    ''' The copy box's table markup opens in resource slice 13753 to 14073 and is closed by the
    ''' literal after BtnTransfer. The three controls must therefore stay between those pieces.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControldivCopyTemp() As HtmlGenericControl
        Dim copyDiv As New HtmlGenericControl("div")
        divCopyTemp = copyDiv
        copyDiv.TemplateControl = Me
        copyDiv.ID = "divCopyTemp"
        ' The style value contains CSS comments and a line break. Browsers ignore the comments, so
        ' only display:none and overflow:hidden apply.
        DirectCast(copyDiv, IAttributeAccessor).SetAttribute("style", " display: none; overflow:hidden; /*top: 16%;position: absolute;*/" & vbCrLf & "                    /*left: 18%; width: 60%; height: 40%;*/")
        DirectCast(copyDiv, IAttributeAccessor).SetAttribute("class", "LGBorder LGShadow")
        Dim deptFrom As HtmlSelect
        Dim deptTo As HtmlSelect
        Dim transferButton As HtmlInputButton
        Dim parserAccessor As IParserAccessor = copyDiv
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(13753, 320, True))
        deptFrom = __BuildControlCmbDeptFrom()
        parserAccessor.AddParsedSubObject(deptFrom)
        parserAccessor.AddParsedSubObject(New LiteralControl("</td></tr>" & vbCrLf & "                       <tr>" & vbCrLf & "                        <td>" & vbCrLf & "                        <label >" & vbCrLf & "                            Department To</label></td>" & vbCrLf & "                       <td> "))
        deptTo = __BuildControlCmbDeptTo()
        parserAccessor.AddParsedSubObject(deptTo)
        parserAccessor.AddParsedSubObject(New LiteralControl("</td></tr>" & vbCrLf & "                       <tr>" & vbCrLf & "                        " & vbCrLf & "                       <td colspan=""2"">" & vbCrLf & "                           "))
        transferButton = __BuildControlBtnTransfer()
        parserAccessor.AddParsedSubObject(transferButton)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                       " & vbCrLf & vbCrLf & "                  </td>" & vbCrLf & "                             " & vbCrLf & "                          " & vbCrLf & "                       </tr>" & vbCrLf & "                        </table>" & vbCrLf & "                "))
        Return copyDiv
    End Function

    ''' <summary>
    ''' Builds UpdatePanel1's content in render order, alternating resource slices and literals with
    ''' controls. The slices run 14073 to 14806, then to 15389, 15773, 16066, 16594 and 17642, each
    ''' starting where the last ended (for example 14073 + 733 = 14806). Inserting a control means
    ''' splitting the surrounding markup at the right point.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlPanelContent(ByVal container As Control)
        Dim deptSelect As HtmlSelect
        Dim fromHidden As HtmlInputHidden
        Dim toHidden As HtmlInputHidden
        Dim templateRepeater As Repeater
        Dim copyDiv As HtmlGenericControl
        Dim showButton As HtmlInputButton
        Dim sortOrderText As HtmlInputText
        Dim cntrlTypeSelect As HtmlSelect
        Dim slNoHidden As HtmlInputHidden
        Dim clmNameHidden As HtmlInputHidden
        Dim actTitleText As HtmlInputText
        Dim reqTitleText As HtmlInputText
        Dim saveButton As HtmlInputButton
        Dim parserAccessor As IParserAccessor = container
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14073, 733, True))
        deptSelect = __BuildControlCmbDept()
        parserAccessor.AddParsedSubObject(deptSelect)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""width:10%;"">" & vbCrLf & "                                     "))
        showButton = __BuildControlBtnShow()
        parserAccessor.AddParsedSubObject(showButton)
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(14806, 583, True))
        sortOrderText = __BuildControltxtSortOrdr()
        parserAccessor.AddParsedSubObject(sortOrderText)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td class=""CapRightTD"">" & vbCrLf & "                                Control Type:" & vbCrLf & "                            </td>" & vbCrLf & "                            <td class=""RightTD"">" & vbCrLf & "                                "))
        cntrlTypeSelect = __BuildControlCmbCntrlType()
        parserAccessor.AddParsedSubObject(cntrlTypeSelect)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                   " & vbCrLf & "                            <td class=""BtnTD"">" & vbCrLf & "                               " & vbCrLf & "                                "))
        slNoHidden = __BuildControlhdnOtnSlno()
        parserAccessor.AddParsedSubObject(slNoHidden)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        clmNameHidden = __BuildControlhdnClmname()
        parserAccessor.AddParsedSubObject(clmNameHidden)
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15389, 384, True))
        actTitleText = __BuildControltxtActTitle()
        parserAccessor.AddParsedSubObject(actTitleText)
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(15773, 293, True))
        reqTitleText = __BuildControltxtReqTitle()
        parserAccessor.AddParsedSubObject(reqTitleText)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td style=""text-align:right;"">" & vbCrLf & "                         "))
        saveButton = __BuildControlBtnSave()
        parserAccessor.AddParsedSubObject(saveButton)
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16066, 528, True))
        fromHidden = __BuildControlhidepfrm()
        parserAccessor.AddParsedSubObject(fromHidden)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                     "))
        toHidden = __BuildControlhidepto()
        parserAccessor.AddParsedSubObject(toHidden)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                     "))
        ' The Repeater follows the entry fields and precedes the closing div, so its rows render
        ' below those fields within the same panel.
        templateRepeater = __BuildControlRptrTemplist()
        parserAccessor.AddParsedSubObject(templateRepeater)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & vbCrLf & "        " & vbCrLf & "                "))
        ' The copy box comes after that closing div but is still inside the panel content, so an
        ' async postback from Transfer refreshes it along with the rest.
        copyDiv = __BuildControldivCopyTemp()
        parserAccessor.AddParsedSubObject(copyDiv)
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(16594, 1048, True))
    End Sub

    ''' <summary>
    ''' Each trigger names a button by ID and its ServerClick event, making that click an async
    ''' postback that refreshes UpdatePanel1. The ID must match the button's ID exactly, or the
    ''' panel cannot resolve it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnShowTrigger() As AsyncPostBackTrigger
        Dim trigger As New AsyncPostBackTrigger()
        trigger.ControlID = "BtnShow"
        trigger.EventName = "ServerClick"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnSaveTrigger() As AsyncPostBackTrigger
        Dim trigger As New AsyncPostBackTrigger()
        trigger.ControlID = "BtnSave"
        trigger.EventName = "ServerClick"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnTransferTrigger() As AsyncPostBackTrigger
        Dim trigger As New AsyncPostBackTrigger()
        trigger.ControlID = "BtnTransfer"
        trigger.EventName = "ServerClick"
        Return trigger
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlPanelTriggers(ByVal triggers As UpdatePanelTriggerCollection)
        Dim showTrigger As AsyncPostBackTrigger = __BuildControlBtnShowTrigger()
        triggers.Add(showTrigger)
        Dim saveTrigger As AsyncPostBackTrigger = __BuildControlBtnSaveTrigger()
        triggers.Add(saveTrigger)
        Dim transferTrigger As AsyncPostBackTrigger = __BuildControlBtnTransferTrigger()
        triggers.Add(transferTrigger)
    End Sub

    ''' <summary>
    ''' The content template runs only when the panel instantiates it, so fields such as CmbDept,
    ''' txtActTitle and RptrTemplist stay Nothing until then.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanel1() As UpdatePanel
        Dim panel As New UpdatePanel()
        UpdatePanel1 = panel
        panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControlPanelContent))
        panel.ID = "UpdatePanel1"
        ' Triggers refer to buttons by ID, which is resolved later, so the buttons need not exist
        ' when the triggers are added.
        __BuildControlPanelTriggers(panel.Triggers)
        Return panel
    End Function

    ''' <summary>
    ''' The form holds, in order, the ScriptManager, the progress indicator, resource slice 17642 to
    ''' 18370 (17642 + 728) and the UpdatePanel. The ScriptManager must stay ahead of the other two.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlform1() As HtmlForm
        Dim pageForm As New HtmlForm()
        form1 = pageForm
        pageForm.ID = "form1"
        Dim manager As ScriptManager
        Dim progress As UpdateProgress
        Dim panel As UpdatePanel
        Dim parserAccessor As IParserAccessor = pageForm
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        manager = __BuildControlScriptManager1()
        parserAccessor.AddParsedSubObject(manager)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
        progress = __BuildControlupdateProgress1()
        parserAccessor.AddParsedSubObject(progress)
        parserAccessor.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(17642, 728, True))
        panel = __BuildControlUpdatePanel1()
        parserAccessor.AddParsedSubObject(panel)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    "))
        Return pageForm
    End Function

    ''' <summary>
    ''' InitializeCulture runs before any control is built, so a culture set there is in place for
    ''' every later step, including the CurrentCulture conversions in the row bindings.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(ByVal page As emr_opvissitsumtemplate_aspx)
        InitializeCulture()
        Dim pageHead As HtmlHead
        Dim pageForm As HtmlForm
        Dim parserAccessor As IParserAccessor = page
        ' The doctype and opening html tag start here and close in the last literal, with the head
        ' and the form between them.
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        pageHead = __BuildControlHead()
        parserAccessor.AddParsedSubObject(pageHead)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        pageForm = __BuildControlform1()
        parserAccessor.AddParsedSubObject(pageForm)
        parserAccessor.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Order matters: the base initializes first, and the resource pointer must be set before the
    ''' tree is built because every slice reads from it. Request.ValidateInput then turns on
    ''' validation of Form, QueryString and Cookies, which is applied when those collections are
    ''' first read.
    ''' </summary>
    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed constant instead of computing one, so every instance reports the same type
    ''' hash.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -235002408
    End Function

    ''' <summary>
    ''' Only forwards to the base class, which runs the request lifecycle, including
    ''' FrameworkInitialize.
    ''' </summary>
    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
