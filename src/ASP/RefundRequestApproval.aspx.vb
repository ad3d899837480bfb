' Builds the complete server control tree for the refund request approval page and wires the
' data-binding handlers for each grid row. The class derives from the page's code-behind class, so
' the fields it assigns (text boxes, hidden inputs, grid, buttons, update panel) are the ones that
' class reads and writes. FrameworkInitialize drives everything: it points the page at a shared
' string resource, builds the tree from html down through form, update panel and grid columns, and
' then registers file dependencies. Each grid row gets its own copy of the template controls
' through template builders, and those copies fill themselves from the row's data item when the
' grid binds. A one-time static setup in the constructor caches the string resource and dependency
' list for every later instance.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page class served for ~/Collection/RefundRequestApproval.aspx; implementing
    ''' IRequiresSessionState gives each request read and write access to session state, so the
    ''' inherited code can use Session freely.
    ''' </summary>
    Public Class collection_refundrequestapproval_aspx
        Inherits Global.Collection_RefundRequestApproval
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Guards the one-time static setup in the constructor; once True, later instances reuse
        ''' the cached resource and dependency objects instead of reading them again.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the page's string resource, read once and then handed to every instance in
        ''' FrameworkInitialize; the resource-based literal controls slice their markup out of it by
        ''' offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped list of the markup and code files this page depends on, shared by all instances
        ''' and attached to each one in FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the virtual path on every instance, because the string resource lookup and relative
        ''' URL resolution both depend on it; the static resource and dependency setup below runs
        ''' only while __initialized is still False.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/Collection/RefundRequestApproval.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/Collection/RefundRequestApproval.aspx"
                dependencies(1) = "~/Collection/RefundRequestApproval.aspx.vb"
                ' Both the markup and the code-behind file are listed, so a change to either one
                ' marks the page as out of date.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False turns off name-based wiring of Page_Load and similar methods, so page
        ''' events in the base class fire only through explicit Handles clauses or AddHandler calls.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Creates the script manager and stores it in the inherited field; it is added first
        ''' inside the form, ahead of the UpdateProgress and UpdatePanel that rely on it for partial
        ''' postbacks.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            Me.ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the progress template with the static "Working...Please Wait..." block; the
        ''' content is built into whatever container the UpdateProgress creates when it instantiates
        ''' its template.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        ''' <summary>
        ''' No AssociatedUpdatePanelID is set, so this indicator appears during an asynchronous
        ''' postback from any update panel on the page, not only UpdatePanel1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            Me.updateProgress1 = ctrl
            ' The template is given as a builder delegate and not as ready-made controls, so the
            ' progress content is created only when the template is instantiated.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control2))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden inputs like this one are server controls, so their values post back with the form
        ''' and the inherited class can read or set them on every request; this one and hidMode are
        ''' added ahead of the search inputs.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidOpnKey() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidOpnKey = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidOpnKey"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidMode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidMode = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidMode"
            Return ctrl
        End Function

        ''' <summary>
        ''' The empty autofocus attribute renders as a bare flag that puts the cursor here when the
        ''' page loads; MaxLength 10 becomes the maxlength attribute and only limits typing in the
        ''' browser, so server code still sees whatever is posted.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPatientID() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtPatientID = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "input_single ")
            ctrl.Name = "txtPatientID"
            ctrl.ID = "txtPatientID"
            CType(ctrl, IAttributeAccessor).SetAttribute("autofocus", "")
            ctrl.Value = ""
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Patient ID")
            ctrl.MaxLength = 10
            Return ctrl
        End Function

        ''' <summary>
        ''' The placeholder asks for at least three characters, but nothing here enforces that; the
        ''' only limit applied is the 150-character maxlength in the browser.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPatientName() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtPatientName = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "input_single")
            ctrl.Name = "txtPatientName"
            ctrl.ID = "txtPatientName"
            ctrl.Value = ""
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "3 characters are needed")
            ctrl.MaxLength = 150
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 245px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' The readonly attribute stops direct typing, and the placeholder shows the expected
        ''' DD/MM/YYYY text form; txtTo below is set up the same way so the two fields form a range.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtFrom() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtFrom = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtFrom"
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY")
            ctrl.MaxLength = 10
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 40%")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtTo() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            Me.txtTo = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.ID = "txtTo"
            CType(ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "DD/MM/YYYY")
            ctrl.MaxLength = 10
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 40%")
            Return ctrl
        End Function

        ''' <summary>
        ''' A server-side table cell holding the static "Transaction" caption, which lets the
        ''' inherited class reach its properties, such as Visible, together with the tdApprSel cell
        ''' beside it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdApprCap() As HtmlTableCell
            Dim ctrl As New HtmlTableCell("td")
            Me.tdApprCap = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "tdApprCap"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                Transaction" & vbCrLf & "                                            "))
            Return ctrl
        End Function

        ''' <summary>
        ''' AutoPostBack makes each selection change submit the form at once; the list begins with
        ''' no items here, so its entries have to be added at run time before the user can choose
        ''' one.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlddlTrans() As DropDownList
            Dim ctrl As New DropDownList()
            Me.ddlTrans = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlTrans"
            CType(ctrl, IAttributeAccessor).SetAttribute("name", "ddlTrans")
            CType(ctrl, IAttributeAccessor).SetAttribute("size", "1")
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "width: 90%;")
            ctrl.AutoPostBack = True
            ctrl.TabIndex = 6
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the cell that holds ddlTrans; the drop-down goes in as the cell's child, with
        ''' whitespace literals on each side so the markup layout is kept.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltdApprSel() As HtmlTableCell
            Dim ctrl As New HtmlTableCell("td")
            Me.tdApprSel = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 10%")
            ctrl.ID = "tdApprSel"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            Dim ddlTransCtrl As DropDownList = Me.__BuildControlddlTrans()
            parser.AddParsedSubObject(ddlTransCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return ctrl
        End Function

        ''' <summary>
        ''' AccessKey "r" lets the browser's access key chord, usually Alt+R, press this button,
        ''' which matches the "[Alt+R]" hint in its text; its click is also listed as an async
        ''' trigger of UpdatePanel1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlBtnShow() As Button
            Dim ctrl As New Button()
            Me.BtnShow = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "BtnShow"
            ctrl.CssClass = "NewButton"
            ctrl.AccessKey = "r"
            ctrl.Text = "Search[Alt+R]"
            ctrl.ToolTip = "Show Pending Visit Requisition Details"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "text-align: left; width: 100px;" & vbCrLf & "                                                    height: 30px;")
            Return ctrl
        End Function

        ''' <summary>
        ''' A HiddenField web control, unlike the HtmlInputHidden fields, keeps its value in view
        ''' state as well as the posted form.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhfcurrentdate() As HiddenField
            Dim ctrl As New HiddenField()
            Me.hfcurrentdate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "hfcurrentdate"
            Return ctrl
        End Function

        ''' <summary>
        ''' Constructed with 2 static strings and 1 data-bound string, so it renders static 0, bound
        ''' 0, static 1 in that order; the row number from the DataBinding handler goes between the
        ''' two whitespace strings.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                                    ")
            ctrl.SetStaticString(1, vbCrLf & "                                                    ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control7
            Return ctrl
        End Function

        ''' <summary>
        ''' Shows the row's position in the data source counted from 1: DataItemIndex 0 renders "1",
        ''' and 4 renders "5"; the cast requires the binding container to be a data item container
        ''' such as a GridViewRow.
        ''' </summary>
        Public Sub __DataBind__control7(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.SetDataBoundString(0, System.Convert.ToString(container.DataItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Each row gets its own hdnCancel; the GridViewRow is a naming container, so the repeated
        ''' ID still produces a distinct client ID in every row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hdnCancel"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control8
            Return ctrl
        End Function

        ''' <summary>
        ''' Me.Eval reads RFC_Cancel from the data item of the row being bound; Convert.ToString
        ''' turns a DBNull or Nothing value into an empty string, so a missing value leaves the
        ''' field blank instead of failing.
        ''' </summary>
        Public Sub __DataBinding__control8(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("RFC_Cancel"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hdnMhcode"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control9
            Return ctrl
        End Function

        ''' <summary>
        ''' Copies the row's MH_CODE into a hidden field so the value posts back with the row even
        ''' though no visible column shows it.
        ''' </summary>
        Public Sub __DataBinding__control9(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("MH_CODE"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hdnModulSlno"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control10
            Return ctrl
        End Function

        ''' <summary>
        ''' Stores RFC_MODULESLNO for the row; like the other hidden fields in this template, it is
        ''' filled only when the grid binds, not on a postback that skips rebinding.
        ''' </summary>
        Public Sub __DataBinding__control10(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("RFC_MODULESLNO"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hdnModuleType"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control11
            Return ctrl
        End Function

        ''' <summary>
        ''' Keeps RFC_TYPE in a hidden field as well; the same column also appears as the visible
        ''' "Type" BoundField.
        ''' </summary>
        Public Sub __DataBinding__control11(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("RFC_TYPE"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Fills one "Sl#" cell: the serial-number literal first, then the four hidden fields in
        ''' fixed order, each one separated by a whitespace literal.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(ByVal __ctrl As Control)
            Dim serialLiteral As DataBoundLiteralControl = Me.__BuildControl__control7()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(serialLiteral)
            Dim cancelField As HiddenField = Me.__BuildControl__control8()
            parser.AddParsedSubObject(cancelField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim mhCodeField As HiddenField = Me.__BuildControl__control9()
            parser.AddParsedSubObject(mhCodeField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim moduleSlnoField As HiddenField = Me.__BuildControl__control10()
            parser.AddParsedSubObject(moduleSlnoField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim moduleTypeField As HiddenField = Me.__BuildControl__control11()
            parser.AddParsedSubObject(moduleTypeField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        End Sub

        ''' <summary>
        ''' The Nothing extract method means this template has no two-way binding, so no values are
        ''' pulled back out of its controls into a data source on update.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As TemplateField
            Dim ctrl As New TemplateField()
            ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control6), Nothing)
            ctrl.HeaderText = "Sl#"
            Return ctrl
        End Function

        ''' <summary>
        ''' hh is a 12-hour clock and tt adds the AM/PM designator, so a time of 14:05:09 renders as
        ''' 02:05:09 followed by PM; day comes before month in the date part.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "RFD_DATE"
            ctrl.HeaderText = "Req. Date"
            ctrl.DataFormatString = "{0:dd/MM/yyyy hh:mm:ss tt}"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "USC_NAME"
            ctrl.HeaderText = "Req. User"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "PT_NO"
            ctrl.HeaderText = "Patient ID"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        ''' <summary>
        ''' Both header and item width are fixed at 15 percent of the grid and wrapping is allowed,
        ''' so long patient names run onto several lines instead of widening the column.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "PTC_PTNAME"
            ctrl.HeaderText = "Patient Name"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            ctrl.HeaderStyle.Width = New Unit(15, UnitType.Percentage)
            ctrl.ItemStyle.Width = New Unit(15, UnitType.Percentage)
            ctrl.ItemStyle.Wrap = True
            ctrl.ItemStyle.CssClass = "PatientName"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "IP_NO"
            ctrl.HeaderText = "IP#"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "RFC_TYPE"
            ctrl.HeaderText = "Type"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "BILLDATE"
            ctrl.HeaderText = "Bill Date"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "BILLNO"
            ctrl.HeaderText = "BillNo"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        ''' <summary>
        ''' No DataFormatString is set, so the amount uses its default text form under the current
        ''' culture, with no fixed number of decimals.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "AMOUNT"
            ctrl.HeaderText = "Bill Amt"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        ''' <summary>
        ''' Like Bill Amt, the refund amount is shown without a format string; the field name here
        ''' is lowercase refamt, and the row data has to contain a column with that name or the grid
        ''' fails when it binds.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "refamt"
            ctrl.HeaderText = "Ref.Amt"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "RFC_REMARKS"
            ctrl.HeaderText = "Remark"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As BoundField
            Dim ctrl As New BoundField()
            ctrl.DataField = "REFPAYMODE"
            ctrl.HeaderText = "Payment Mode"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        ''' <summary>
        ''' The type attribute is set by hand to CheckBox; the ID chkcancel repeats in every row and
        ''' is kept distinct by the row's naming container.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "CheckBox")
            ctrl.ID = "chkcancel"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control26
            Return ctrl
        End Function

        ''' <summary>
        ''' Reads RFC_Cancel straight from the row's DataItem through late binding and checks the
        ''' box only when the value equals "Y"; any other value leaves it unchecked.
        ''' </summary>
        Public Sub __DataBinding__control26(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Checked = CBool(IIf(container.DataItem("RFC_Cancel") = "Y", True, False))
        End Sub

        ''' <summary>
        ''' Wraps the single cancel checkbox in whitespace literals to fill the "Cancel" column's
        ''' item template.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control25(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim cancelCheck As HtmlInputCheckBox = Me.__BuildControl__control26()
            parser.AddParsedSubObject(cancelCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As TemplateField
            Dim ctrl As New TemplateField()
            ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control25), Nothing)
            ctrl.HeaderText = "Cancel"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            Return ctrl
        End Function

        ''' <summary>
        ''' The mode drop-down gets no items and no binding handler here, so each row's list starts
        ''' out empty; its width is half of the cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As DropDownList
            Dim ctrl As New DropDownList()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "ddlMode"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "dwncss")
            ctrl.Width = New Unit(50, UnitType.Percentage)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hidRefmode"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control30
            Return ctrl
        End Function

        ''' <summary>
        ''' Carries the row's RRC_REFMODE next to the empty ddlMode list, so the value stays
        ''' available even though the list has no items to select.
        ''' </summary>
        Public Sub __DataBinding__control30(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("RRC_REFMODE"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Puts ddlMode and then hidRefmode into each "Mode" cell, keeping the list ahead of its
        ''' hidden value in the markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim modeList As DropDownList = Me.__BuildControl__control29()
            parser.AddParsedSubObject(modeList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim refModeField As HiddenField = Me.__BuildControl__control30()
            parser.AddParsedSubObject(refModeField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As TemplateField
            Dim ctrl As New TemplateField()
            ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control28), Nothing)
            ctrl.HeaderText = "Mode"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            Return ctrl
        End Function

        ''' <summary>
        ''' These three entries are the fixed choices of the per-row approval list: "0" is the
        ''' placeholder, "Y" means Approved and "N" means Pending.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As ListItem
            Dim ctrl As New ListItem()
            ctrl.Value = "0"
            ctrl.Text = "---Select---"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As ListItem
            Dim ctrl As New ListItem()
            ctrl.Value = "Y"
            ctrl.Text = "Approved"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As ListItem
            Dim ctrl As New ListItem()
            ctrl.Value = "N"
            ctrl.Text = "Pending"
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the items in display order, so the placeholder is first and is selected by default
        ''' in each row until something else chooses an item.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control34(ByVal __ctrl As ListItemCollection)
            Dim selectItem As ListItem = Me.__BuildControl__control35()
            __ctrl.Add(selectItem)
            Dim approvedItem As ListItem = Me.__BuildControl__control36()
            __ctrl.Add(approvedItem)
            Dim pendingItem As ListItem = Me.__BuildControl__control37()
            __ctrl.Add(pendingItem)
        End Sub

        ''' <summary>
        ''' The static items are added while the control is being built, before any binding, so
        ''' every row's list starts with all three choices.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As DropDownList
            Dim ctrl As New DropDownList()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "cmbApproval"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "dwncss")
            Me.__BuildControl__control34(ctrl.Items)
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control33
            Return ctrl
        End Function

        ''' <summary>
        ''' Assigns the row's RFC_APPROVED text to the list's DataValueField property; this handler
        ''' does not change which item is selected.
        ''' </summary>
        Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DropDownList = CType(sender, DropDownList)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.DataValueField = System.Convert.ToString(Me.Eval("RFC_APPROVED"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hfApprovalStatus"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control38
            Return ctrl
        End Function

        ''' <summary>
        ''' Keeps the row's raw RFC_APPROVED value in a hidden field next to the approval list, so
        ''' it posts back alongside the list's current choice.
        ''' </summary>
        Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("RFC_APPROVED"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hirrcslno"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control39
            Return ctrl
        End Function

        ''' <summary>
        ''' RRC_SLNO is also the first of the grid's DataKeyNames, so the same value can be read
        ''' from this hidden field or from the row's data key.
        ''' </summary>
        Public Sub __DataBinding__control39(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("RRC_SLNO"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As HiddenField
            Dim ctrl As New HiddenField()
            ctrl.TemplateControl = Me
            ctrl.ID = "hidptno"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control40
            Return ctrl
        End Function

        ''' <summary>
        ''' Duplicates PT_NO, which is already a data key and the visible "Patient ID" column,
        ''' inside the "Status" cell.
        ''' </summary>
        Public Sub __DataBinding__control40(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HiddenField = CType(sender, HiddenField)
            Dim container As IDataItemContainer = CType(target.BindingContainer, IDataItemContainer)
            target.Value = System.Convert.ToString(Me.Eval("PT_NO"), System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Fills each "Status" cell with cmbApproval, then hfApprovalStatus, hirrcslno and hidptno,
        ''' with whitespace literals between them.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control32(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim approvalList As DropDownList = Me.__BuildControl__control33()
            parser.AddParsedSubObject(approvalList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim approvalStatusField As HiddenField = Me.__BuildControl__control38()
            parser.AddParsedSubObject(approvalStatusField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim rrcSlnoField As HiddenField = Me.__BuildControl__control39()
            parser.AddParsedSubObject(rrcSlnoField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim ptNoField As HiddenField = Me.__BuildControl__control40()
            parser.AddParsedSubObject(ptNoField)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As TemplateField
            Dim ctrl As New TemplateField()
            ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control32), Nothing)
            ctrl.HeaderText = "Status"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            Return ctrl
        End Function

        ''' <summary>
        ''' An image input submits the form when clicked, so pressing the print icon causes a
        ''' postback; the relative src climbs one folder up from the page's ~/Collection/ folder
        ''' into img.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As HtmlInputImage
            Dim ctrl As New HtmlInputImage()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "image")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.ID = "chkPrint"
            ctrl.Src = "../img/print.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "cursor: pointer;" & vbCrLf & "                                                        margin-top: 0px; padding: 2px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim printImage As HtmlInputImage = Me.__BuildControl__control43()
            parser.AddParsedSubObject(printImage)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As TemplateField
            Dim ctrl As New TemplateField()
            ctrl.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control42), Nothing)
            ctrl.HeaderText = "Print"
            ctrl.HeaderStyle.HorizontalAlign = HorizontalAlign.Center
            Return ctrl
        End Function

        ''' <summary>
        ''' Adds the 17 columns in display order: Sl#, the twelve bound fields, then Cancel, Mode,
        ''' Status and Print; a column's position here fixes its cell index in every row, so
        ''' reordering changes the index each cell is found at.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As DataControlFieldCollection)
            Dim serialField As TemplateField = Me.__BuildControl__control5()
            __ctrl.Add(serialField)
            Dim reqDateField As BoundField = Me.__BuildControl__control12()
            __ctrl.Add(reqDateField)
            Dim reqUserField As BoundField = Me.__BuildControl__control13()
            __ctrl.Add(reqUserField)
            Dim patientIdField As BoundField = Me.__BuildControl__control14()
            __ctrl.Add(patientIdField)
            Dim patientNameField As BoundField = Me.__BuildControl__control15()
            __ctrl.Add(patientNameField)
            Dim ipNoField As BoundField = Me.__BuildControl__control16()
            __ctrl.Add(ipNoField)
            Dim typeField As BoundField = Me.__BuildControl__control17()
            __ctrl.Add(typeField)
            Dim billDateField As BoundField = Me.__BuildControl__control18()
            __ctrl.Add(billDateField)
            Dim billNoField As BoundField = Me.__BuildControl__control19()
            __ctrl.Add(billNoField)
            Dim billAmountField As BoundField = Me.__BuildControl__control20()
            __ctrl.Add(billAmountField)
            Dim refundAmountField As BoundField = Me.__BuildControl__control21()
            __ctrl.Add(refundAmountField)
            Dim remarkField As BoundField = Me.__BuildControl__control22()
            __ctrl.Add(remarkField)
            Dim payModeField As BoundField = Me.__BuildControl__control23()
            __ctrl.Add(payModeField)
            Dim cancelField As TemplateField = Me.__BuildControl__control24()
            __ctrl.Add(cancelField)
            Dim modeField As TemplateField = Me.__BuildControl__control27()
            __ctrl.Add(modeField)
            Dim statusField As TemplateField = Me.__BuildControl__control31()
            __ctrl.Add(statusField)
            Dim printField As TemplateField = Me.__BuildControl__control41()
            __ctrl.Add(printField)
        End Sub

        ''' <summary>
        ''' Columns are declared explicitly and not generated from the data; AllowSorting makes the
        ''' headers of columns that have a sort expression clickable, and sorting has to be handled
        ''' by the page's own Sorting handler.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlgrRefundRequisition() As GridView
            Dim ctrl As New GridView()
            Me.grRefundRequisition = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "grRefundRequisition"
            ctrl.CssClass = "CommonTable dataTable"
            ctrl.AllowSorting = True
            ctrl.AutoGenerateColumns = False
            ctrl.ShowHeader = True
            ' PageSize only limits the rows per page while paging is turned on; AllowPaging is not
            ' set in this builder.
            ctrl.PageSize = 12
            ctrl.BorderStyle = BorderStyle.None
            ctrl.CellPadding = 0
            ctrl.CellSpacing = 0
            ctrl.GridLines = GridLines.None
            ctrl.Width = New Unit(100, UnitType.Percentage)
            ' Every row keeps RRC_SLNO, RFD_DATE and PT_NO in its DataKeys in that order, so
            ' DataKeys(i).Values(0) is the serial number of row i.
            ctrl.DataKeyNames = New String() {"RRC_SLNO", "RFD_DATE", "PT_NO"}
            ' The columns have to be added before any data binding, because the grid builds each
            ' row's cells from this collection.
            Me.__BuildControl__control4(ctrl.Columns)
            Return ctrl
        End Function

        ''' <summary>
        ''' AccessKey "s" matches the "[Alt+S]" hint; the click is registered as an async trigger of
        ''' UpdatePanel1, so saving refreshes only the panel's content.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As Button
            Dim ctrl As New Button()
            Me.btSave = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btSave"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "submit")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton nd")
            ctrl.Text = "Save[Alt+S]"
            ctrl.AccessKey = "s"
            ctrl.ToolTip = "Save"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "height: 30px; width: 100px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidCallFrom() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidCallFrom = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidCallFrom"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidBillType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidBillType = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidBillType"
            Return ctrl
        End Function

        ''' <summary>
        ''' Like the other hidden inputs at the bottom of the panel, this one posts its value back
        ''' with every submit of the form, so script and server code can share it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhfAutoApprove() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hfAutoApprove = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hfAutoApprove"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidDecimalCount() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            Me.hidDecimalCount = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidDecimalCount"
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden with display:none so that it never shows; as a plain button input it does not
        ''' submit the form by itself.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlBtnhdnCancel() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            Me.BtnhdnCancel = ctrl
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "BtnhdnCancel"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds UpdatePanel1's content in render order: hidden keys, search inputs, transaction
        ''' cells, the search button, the grid, the save button, then the trailing hidden inputs;
        ''' the order of AddParsedSubObject calls is the order of the rendered markup.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Dim hidOpnKeyCtrl As HtmlInputHidden = Me.__BuildControlhidOpnKey()
            parser.AddParsedSubObject(hidOpnKeyCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Dim hidModeCtrl As HtmlInputHidden = Me.__BuildControlhidMode()
            parser.AddParsedSubObject(hidModeCtrl)
            ' Takes 1007 characters starting at offset 0 of the shared string resource as static
            ' markup; the offsets line up with the resource set in FrameworkInitialize, so the
            ' spans are not interchangeable.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1007, True))
            Dim txtPatientIDCtrl As HtmlInputText = Me.__BuildControltxtPatientID()
            parser.AddParsedSubObject(txtPatientIDCtrl)
            ' Takes the next span, starting at 1007 where the previous span ended and running for
            ' 265 characters, between the patient ID and patient name inputs.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1007, 265, True))
            Dim txtPatientNameCtrl As HtmlInputText = Me.__BuildControltxtPatientName()
            parser.AddParsedSubObject(txtPatientNameCtrl)
            parser.AddParsedSubObject(New LiteralControl("&nbsp&nbsp&nbsp&nbsp" & vbCrLf & "                                            </td>" & vbCrLf & "                                            <td align=""center"" width=""15%"">" & vbCrLf & "                                                From" & vbCrLf & "                                                "))
            Dim txtFromCtrl As HtmlInputText = Me.__BuildControltxtFrom()
            parser.AddParsedSubObject(txtFromCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td width=""15%"">" & vbCrLf & "                                                To" & vbCrLf & "                                                "))
            Dim txtToCtrl As HtmlInputText = Me.__BuildControltxtTo()
            parser.AddParsedSubObject(txtToCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            </td>" & vbCrLf & "                                            "))
            Dim tdApprCapCtrl As HtmlTableCell = Me.__BuildControltdApprCap()
            parser.AddParsedSubObject(tdApprCapCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim tdApprSelCtrl As HtmlTableCell = Me.__BuildControltdApprSel()
            parser.AddParsedSubObject(tdApprSelCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            <td width=""15%"">" & vbCrLf & "                                                "))
            Dim btnShowCtrl As Button = Me.__BuildControlBtnShow()
            parser.AddParsedSubObject(btnShowCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            Dim hfcurrentdateCtrl As HiddenField = Me.__BuildControlhfcurrentdate()
            parser.AddParsedSubObject(hfcurrentdateCtrl)
            ' Static markup between the search row and the grid, starting at offset 1272, which is
            ' 1007 plus 265, so the spans follow each other in the resource without gaps.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1272, 458, True))
            Dim gridCtrl As GridView = Me.__BuildControlgrRefundRequisition()
            parser.AddParsedSubObject(gridCtrl)
            ' Another resource span, placed between the grid and the save button; it starts at
            ' 1730, which is 1272 plus 458.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1730, 1102, True))
            Dim btSaveCtrl As Button = Me.__BuildControlbtSave()
            parser.AddParsedSubObject(btSaveCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                " & vbCrLf & "                "))
            Dim hidCallFromCtrl As HtmlInputHidden = Me.__BuildControlhidCallFrom()
            parser.AddParsedSubObject(hidCallFromCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim hidBillTypeCtrl As HtmlInputHidden = Me.__BuildControlhidBillType()
            parser.AddParsedSubObject(hidBillTypeCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim hfAutoApproveCtrl As HtmlInputHidden = Me.__BuildControlhfAutoApprove()
            parser.AddParsedSubObject(hfAutoApproveCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim hidDecimalCountCtrl As HtmlInputHidden = Me.__BuildControlhidDecimalCount()
            parser.AddParsedSubObject(hidDecimalCountCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim btnhdnCancelCtrl As HtmlInputButton = Me.__BuildControlBtnhdnCancel()
            parser.AddParsedSubObject(btnhdnCancelCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        ''' <summary>
        ''' Registers the save button's Click as an asynchronous trigger, so the click is sent as a
        ''' partial postback that refreshes UpdatePanel1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As AsyncPostBackTrigger
            Dim ctrl As New AsyncPostBackTrigger()
            ctrl.ControlID = "btSave"
            ctrl.EventName = "Click"
            Return ctrl
        End Function

        ''' <summary>
        ''' Does the same for the search button, so running a search also refreshes only the panel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As AsyncPostBackTrigger
            Dim ctrl As New AsyncPostBackTrigger()
            ctrl.ControlID = "BtnShow"
            ctrl.EventName = "Click"
            Return ctrl
        End Function

        ''' <summary>
        ''' The triggers are matched to controls by ID string, so renaming btSave or BtnShow without
        ''' updating these IDs breaks the lookup when the panel resolves its triggers.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As UpdatePanelTriggerCollection)
            Dim saveTrigger As AsyncPostBackTrigger = Me.__BuildControl__control45()
            __ctrl.Add(saveTrigger)
            Dim showTrigger As AsyncPostBackTrigger = Me.__BuildControl__control46()
            __ctrl.Add(showTrigger)
        End Sub

        ''' <summary>
        ''' The panel's content is built through the control3 template, so every search field, the
        ''' grid and both buttons sit inside it and are redrawn together on each partial postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            Me.UpdatePanel1 = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control3))
            ctrl.ID = "UpdatePanel1"
            ' The style is applied only if the panel exposes IAttributeAccessor; the
            ' null-conditional call skips it when the cast returns Nothing.
            TryCast(CObj(ctrl), IAttributeAccessor)?.SetAttribute("style", "height: 100%; width: 100%;")
            Me.__BuildControl__control44(ctrl.Triggers)
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the form in order: script manager, the hidden "Refreshing...." div, the progress
        ''' indicator, the error and message divs, then the update panel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            Me.form1 = ctrl
            ctrl.ID = "form1"
            Dim parser As IParserAccessor = CType(ctrl, IParserAccessor)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim scriptManagerCtrl As ScriptManager = Me.__BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManagerCtrl)
            ' The divLoadStatus1 block starts hidden with display:none, so it appears only when
            ' something on the client changes its style.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divLoadStatus1"" class=""divLoadStatus"" style=""display: none; top: 10px"">" & vbCrLf & "        Refreshing....</div>" & vbCrLf & "    "))
            Dim updateProgressCtrl As UpdateProgress = Me.__BuildControlupdateProgress1()
            parser.AddParsedSubObject(updateProgressCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""divErrorMessage"">" & vbCrLf & "    </div>" & vbCrLf & "    <div id=""divMessage"" class=""divLoadStatus"" style=""display: none"">" & vbCrLf & "    </div>" & vbCrLf & "    "))
            Dim updatePanelCtrl As UpdatePanel = Me.__BuildControlUpdatePanel1()
            parser.AddParsedSubObject(updatePanelCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' InitializeCulture runs before any control is created, so the culture-sensitive
        ''' conversions in the binding handlers use the request's culture; the tree is then the head
        ''' markup from the resource, the form, and the closing body and html tags.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As collection_refundrequestapproval_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = CType(__ctrl, IParserAccessor)
            ' The page's leading markup is the largest resource span, starting at offset 2832,
            ' which is 1730 plus 1102, so it follows the last span in the panel.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2832, 21486, True))
            Dim formCtrl As HtmlForm = Me.__BuildControlform1()
            parser.AddParsedSubObject(formCtrl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        ''' <summary>
        ''' The order is required: the string resource pointer has to be set before the tree is
        ''' built, because the resource-based literals read from it while they are being created.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation for form, query string and cookie values, which is then
            ' checked when those collections are first read.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns a fixed number that the page framework uses to identify this page's control
        ''' hierarchy, for example when it checks posted view state.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 1108859100
        End Function

        ''' <summary>
        ''' Passes the request straight to the base page, which runs the whole page life cycle,
        ''' including FrameworkInitialize and rendering.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As System.Web.HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
