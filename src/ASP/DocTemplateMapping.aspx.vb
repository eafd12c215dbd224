' Builds the server control tree for the doctor-wise template favourites page and writes the HTML
' shell around it. FrameworkInitialize drives the work: it builds one form whose children come
' from the __BuildControl functions in markup order, stores each named control in the members the
' page inherits, then registers file dependencies and request validation. The template grid and
' the hidden copy panel sit in UpdatePanel1's content template, so four trigger buttons outside
' the panel refresh them by asynchronous postback. During data binding, each grid row reads the
' columns DESCRIPTION, TEMPLATENO, TYPEDESRIPTION, TYPECODE and MARK from its data item. Nothing
' in this class calls DataBind, so the grid shows rows only after its data source is set and
' bound.
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    ''' <summary>
    ''' IRequiresSessionState gives the page read-write session access for the whole request. Every
    ''' named control built below is assigned to a member of the base class, so code in the base
    ''' class can reach the live instances.
    ''' </summary>
    Public Class emr_doctemplatemapping_aspx
        Inherits Global.EMR_DocTemplateMapping
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance of this page in the application domain. It is False only until
        ''' the first constructor has stored the dependency list.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' Holds the wrapped dependency list built once in the constructor. FrameworkInitialize
        ''' passes it back to the page on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' The path is set before the dependency check, so every instance reports the same
            ' app-relative path whether or not it is the first one.
            Me.AppRelativeVirtualPath = "~/EMR/DocTemplateMapping.aspx"
            If Not __initialized Then
                ' New String(1) allocates indices 0 and 1, which is two slots for the two paths.
                ' Adding a third dependency would need New String(2).
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/EMR/DocTemplateMapping.aspx"
                dependencies(1) = "~/EMR/DocTemplateMapping.aspx.vb"
                ' The wrap happens only once, and later instances reuse the stored object. The
                ' flag is set after the assignment, so the flag turns True only once a list
                ' exists.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False stops the page from hooking up methods by name, such as Page_Load. Any
        ''' page event handler must be attached explicitly to run.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ' The instance is stored before its ID is set. The member therefore refers to the same
            ' object that the form later adds as its first real child.
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The text shown while a partial postback runs. No AssociatedUpdatePanelID is set, so
            ' the progress display applies to any asynchronous postback on the page.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim ctrl As New UpdateProgress()
            updateProgress1 = ctrl
            ' The template is built through a delegate. The literal is created each time the
            ' progress template is instantiated, not when this function runs.
            ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
            ctrl.ID = "updateProgress1"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllblTitle() As HtmlGenericControl
            ' Renders a plain label element whose only content is the fixed caption. No code here
            ' changes it.
            Dim ctrl As New HtmlGenericControl("label")
            lblTitle = ctrl
            ctrl.ID = "lblTitle"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Doctor wise Template Favourites" & vbCrLf & "            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtDoctor() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            txtDoctor = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ' Name and ID are both set to txtDoctor. The posted field and the server ID therefore
            ' line up when the browser sends the value back.
            ctrl.Name = "txtDoctor"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Choose Doctor Name")
            ctrl.ID = "txtDoctor"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            ' The Mandatory class is set here only as markup. Nothing in this class checks that
            ' the field has a value.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidDoctor() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ' This is the hidden partner of txtDoctor. Nothing here writes either value, so both
            ' arrive from the browser on postback.
            hidDoctor = ctrl
            ctrl.ID = "hidDoctor"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As ListItem
            Dim item As New ListItem()
            ' Single starts out selected. On the first render the list shows S chosen unless the
            ' browser posts back a different selection.
            item.Value = "S"
            item.Selected = True
            item.Text = "Single"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As ListItem
            Dim item As New ListItem()
            ' Group has no Selected flag. It becomes selected only when the user picks it or
            ' server code changes it.
            item.Value = "G"
            item.Text = "Group"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(__ctrl As ListItemCollection)
            Dim singleItem As ListItem = __BuildControl__control4()
            __ctrl.Add(singleItem)
            Dim groupItem As ListItem = __BuildControl__control5()
            __ctrl.Add(groupItem)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlrbnmapingtype() As RadioButtonList
            Dim ctrl As New RadioButtonList()
            rbnmapingtype = ctrl
            ' The skin is applied before the ID and other properties. Values set afterwards
            ' override whatever the theme's skin supplies.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "rbnmapingtype"
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            ' The Style attribute goes into the Attributes collection and renders on the list's
            ' outer element. The pointer cursor therefore covers the whole radio group.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "cursor: pointer;")
            ' The items are added after the list's other properties are set. The order is S then
            ' G, so item index 0 is Single and index 1 is Group.
            __BuildControl__control3(ctrl.Items)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxttemplateType() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            ' Same pattern as txtDoctor. The visible text pairs with hidtemplatetype and
            ' hdnttncode, which hold values the browser fills in.
            txttemplateType = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.Name = "txttemplateType"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Search Type")
            ctrl.ID = "txttemplateType"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidtemplatetype() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidtemplatetype = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidtemplatetype"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnttncode() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnttncode = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnttncode"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnViewFavourites() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            ' This is the button that the first UpdatePanel trigger names by ID. Changing the ID
            ' here breaks that trigger unless the string in __BuildControl__control29 changes too.
            btnViewFavourites = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnViewFavourites"
            ctrl.Value = "Show [Alt+H]"
            ' The accesskey h matches the [Alt+H] hint in the caption. In most browsers that key
            ' combination activates the button.
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "h")
            CType(ctrl, IAttributeAccessor).SetAttribute("title", "View Selected Doctor Mappings")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-top: 2px; float: left; font-weight: normal;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidFav() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ' A hidden field with no value set here. Whatever it carries comes from the browser or
            ' from server code during a postback.
            hidFav = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidFav"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control7(__ctrl As TableItemStyle)
            ' HeaderStyle, RowStyle and PagerStyle each get a CSS class from these small helpers.
            ' Styling therefore depends on those class names existing in the page's stylesheets.
            __ctrl.CssClass = "TableHead"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(__ctrl As TableItemStyle)
            __ctrl.CssClass = "TableData FS11"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(__ctrl As TableItemStyle)
            __ctrl.CssClass = "pgr"
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control10(__ctrl As PagerSettings)
            ' Pager placement takes effect only when paging is on. The grid below sets AllowPaging
            ' to False.
            __ctrl.Position = PagerPosition.TopAndBottom
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As Label
            Dim ctrl As New Label()
            ' TemplateControl ties the label to this page. The data-binding handler is then
            ' resolved against this class for each row.
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblSlno"
            ' The handler runs once for each row when the grid binds. That is why the label gets a
            ' fresh number on every row.
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control14
            Return ctrl
        End Function

        Public Sub __DataBinding__control14(sender As Object, e As EventArgs)
            Dim boundLabel As Label = CType(sender, Label)
            Dim dataContainer As IDataItemContainer = CType(boundLabel.BindingContainer, IDataItemContainer)
            ' DataItemIndex is the zero-based position in the bound data. The first row, with
            ' index 0, shows "1" and the tenth shows "10". With paging off, the numbers run
            ' straight through all rows.
            boundLabel.Text = Convert.ToString(dataContainer.DataItemIndex + 1, CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim slnoLabel As Label = __BuildControl__control14()
            parser.AddParsedSubObject(slnoLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As TemplateField
            Dim field As New TemplateField()
            ' Passing Nothing as the extract method means no two-way binding values are collected
            ' from this template. The column only displays data.
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control13), Nothing)
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            field.HeaderText = "Sl#"
            ' The column widths are 1%, 30%, 10% and 5% of the grid's width. Whatever is left is
            ' spread by the browser.
            field.HeaderStyle.Width = New Unit(1.0, UnitType.Percentage)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lbltemplatedesc"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control17
            Return ctrl
        End Function

        Public Sub __DataBinding__control17(sender As Object, e As EventArgs)
            Dim boundLabel As Label = CType(sender, Label)
            Dim dataContainer As IDataItemContainer = CType(boundLabel.BindingContainer, IDataItemContainer)
            ' DataItem is late bound and indexed by column name, so a missing DESCRIPTION column
            ' fails at bind time. A DBNull value converts to an empty string.
            boundLabel.Text = Convert.ToString(dataContainer.DataItem("DESCRIPTION"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            ' Every row gets a hidden input with the same ID. Each row is its own naming
            ' container, so the rendered client IDs still differ per row.
            ctrl.ID = "hidtempcode"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control18
            Return ctrl
        End Function

        Public Sub __DataBinding__control18(sender As Object, e As EventArgs)
            Dim boundHidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim dataContainer As IDataItemContainer = CType(boundHidden.BindingContainer, IDataItemContainer)
            ' The hidden field carries the row's TEMPLATENO without showing it. Code that walks
            ' the grid rows can then tie each checkbox back to a template.
            boundHidden.Value = Convert.ToString(dataContainer.DataItem("TEMPLATENO"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim descLabel As Label = __BuildControl__control17()
            parser.AddParsedSubObject(descLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim codeHidden As HtmlInputHidden = __BuildControl__control18()
            parser.AddParsedSubObject(codeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control16), Nothing)
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            field.HeaderText = "Template Name"
            field.HeaderStyle.Width = New Unit(30.0, UnitType.Percentage)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lbltypedesc"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control21
            Return ctrl
        End Function

        Public Sub __DataBinding__control21(sender As Object, e As EventArgs)
            Dim boundLabel As Label = CType(sender, Label)
            Dim dataContainer As IDataItemContainer = CType(boundLabel.BindingContainer, IDataItemContainer)
            ' The column name is read exactly as spelled, TYPEDESRIPTION. The data source must
            ' supply a column with that exact name, or binding fails.
            boundLabel.Text = Convert.ToString(dataContainer.DataItem("TYPEDESRIPTION"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdntypecode"
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control22
            Return ctrl
        End Function

        Public Sub __DataBinding__control22(sender As Object, e As EventArgs)
            Dim boundHidden As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim dataContainer As IDataItemContainer = CType(boundHidden.BindingContainer, IDataItemContainer)
            ' The hidden field stores TYPECODE next to the visible type description. The row then
            ' keeps both the label and the key.
            boundHidden.Value = Convert.ToString(dataContainer.DataItem("TYPECODE"), CultureInfo.CurrentCulture)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control20(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim typeLabel As Label = __BuildControl__control21()
            parser.AddParsedSubObject(typeLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim typeHidden As HtmlInputHidden = __BuildControl__control22()
            parser.AddParsedSubObject(typeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As TemplateField
            Dim field As New TemplateField()
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control20), Nothing)
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            field.HeaderText = "Type"
            field.HeaderStyle.Width = New Unit(10.0, UnitType.Percentage)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            ' The header checkbox has no data-binding handler. Its checked state is never set from
            ' data and comes only from the browser.
            ctrl.ID = "chkMarkAll"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control24(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim markAllBox As HtmlInputCheckBox = __BuildControl__control25()
            parser.AddParsedSubObject(markAllBox)
            ' The label's for attribute is the fixed string grdtemplate_chkMarkAll. Clicking the
            ' word Favourite toggles the box only if the rendered client ID equals that string, so
            ' renaming the grid or the checkbox needs this text changed as well.
            parser.AddParsedSubObject(New LiteralControl("<label style=""margin-left:2px;cursor:pointer;"" for=""grdtemplate_chkMarkAll"">Favourite</label> " & vbCrLf & "                                        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            ctrl.ID = "chkMark"
            ' The row checkboxes have different IDs per row but share the class ClsMark. That
            ' class gives client script one selector for all of them.
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "ClsMark")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            AddHandler ctrl.DataBinding, AddressOf __DataBinding__control27
            Return ctrl
        End Function

        Public Sub __DataBinding__control27(sender As Object, e As EventArgs)
            Dim boundCheckBox As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            Dim dataContainer As IDataItemContainer = CType(boundCheckBox.BindingContainer, IDataItemContainer)
            ' The checkbox is ticked when MARK is greater than zero. A MARK of 1 or 3 gives a
            ' ticked box, while 0 or any negative value leaves it clear.
            boundCheckBox.Checked = dataContainer.DataItem("MARK") > 0
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim markBox As HtmlInputCheckBox = __BuildControl__control27()
            parser.AddParsedSubObject(markBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As TemplateField
            Dim field As New TemplateField()
            ' The header uses a plain template while rows use a bindable one. The header is built
            ' once per grid render and never data bound.
            field.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control24))
            field.ItemTemplate = New CompiledBindableTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control26), Nothing)
            field.HeaderStyle.HorizontalAlign = HorizontalAlign.Left
            field.ItemStyle.HorizontalAlign = HorizontalAlign.Left
            ' HeaderText is also set, but the HeaderTemplate supplies the header content for this
            ' column.
            field.HeaderText = "Favourite"
            field.HeaderStyle.Width = New Unit(5.0, UnitType.Percentage)
            Return field
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(__ctrl As DataControlFieldCollection)
            Dim slnoField As TemplateField = __BuildControl__control12()
            __ctrl.Add(slnoField)
            Dim templateNameField As TemplateField = __BuildControl__control15()
            __ctrl.Add(templateNameField)
            Dim typeField As TemplateField = __BuildControl__control19()
            __ctrl.Add(typeField)
            Dim favouriteField As TemplateField = __BuildControl__control23()
            __ctrl.Add(favouriteField)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlgrdtemplate() As GridView
            Dim ctrl As New GridView()
            grdtemplate = ctrl
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "grdtemplate"
            ' With paging off, every bound row renders at once. PageSize 500 and the
            ' NumericFirstLast pager mode apply only if AllowPaging is switched on.
            ctrl.AllowPaging = False
            ctrl.PagerSettings.Mode = PagerButtons.NumericFirstLast
            ctrl.PageSize = 500
            ctrl.CssClass = "TableData FS11 TableDataHover"
            ' ShowHeaderWhenEmpty keeps the header row, including the Mark All checkbox, visible
            ' when the bound data has zero rows.
            ctrl.ShowHeaderWhenEmpty = True
            ctrl.BorderWidth = New Unit(0.0, UnitType.Pixel)
            ctrl.Width = New Unit(100.0, UnitType.Percentage)
            ' Automatic columns are off, so only the four template fields below appear. Extra
            ' columns in the data source are not displayed.
            ctrl.AutoGenerateColumns = False
            ctrl.CellSpacing = 0
            ctrl.CellPadding = 2
            ctrl.BorderStyle = BorderStyle.None
            ' The style helpers run before the columns are added. Each takes the grid's own style
            ' object and changes it in place.
            __BuildControl__control7(ctrl.HeaderStyle)
            __BuildControl__control8(ctrl.RowStyle)
            __BuildControl__control9(ctrl.PagerStyle)
            __BuildControl__control10(ctrl.PagerSettings)
            __BuildControl__control11(ctrl.Columns)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtCopyDocFrom() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            ' This is the copy-from doctor box inside divCopy. Like txtDoctor, it has a hidden
            ' partner for the value the browser supplies.
            txtCopyDocFrom = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.Name = "txtCopyDocFrom"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Choose Doctor Name")
            ctrl.ID = "txtCopyDocFrom"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidCopyDocFrom() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidCopyDocFrom = ctrl
            ctrl.ID = "hidCopyDocFrom"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControltxtCopyDocTo() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            ' This is the copy-to doctor box. It mirrors the copy-from pair with its own hidden
            ' field, hidCopyDocTo.
            txtCopyDocTo = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.Name = "txtCopyDocTo"
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "Choose Doctor Name")
            ctrl.ID = "txtCopyDocTo"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidCopyDocTo() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidCopyDocTo = ctrl
            ctrl.ID = "hidCopyDocTo"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtTrnsfer() As Button
            Dim ctrl As New Button()
            btTrnsfer = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btTrnsfer"
            ctrl.CssClass = "NewButton"
            ' The style value keeps the line break and indentation from the markup. The browser
            ' treats that whitespace as an ordinary separator.
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "margin-top: 10px; left: 42%;" & vbCrLf & "                                    margin-bottom: 10px;")
            ' This button sits inside the UpdatePanel, so by the usual UpdatePanel rule its click
            ' posts back asynchronously without needing its own trigger.
            ctrl.Text = "Transfer Favourites"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivCopy() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divCopy = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divCopy"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "background-color: #F3F3F3; z-index: 1000; position: absolute;" & vbCrLf & "                                left: 25%; top: 30%;")
            ' With Visible set to False, the panel and its children are not rendered at all, so
            ' client script cannot reveal them. Server code has to set Visible to True during a
            ' postback, and because the panel is inside the UpdatePanel, an asynchronous postback
            ' can show it.
            ctrl.Visible = False
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                &nbsp;&nbsp;<b>Copy From: </b>"))
            Dim copyFromText As HtmlInputText = __BuildControltxtCopyDocFrom()
            parser.AddParsedSubObject(copyFromText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim copyFromHidden As HtmlInputHidden = __BuildControlhidCopyDocFrom()
            parser.AddParsedSubObject(copyFromHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <br />" & vbCrLf & "                                &nbsp;&nbsp;<b>Copy To:&nbsp;&nbsp;</b>"))
            Dim copyToText As HtmlInputText = __BuildControltxtCopyDocTo()
            parser.AddParsedSubObject(copyToText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim copyToHidden As HtmlInputHidden = __BuildControlhidCopyDocTo()
            parser.AddParsedSubObject(copyToHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <br />" & vbCrLf & "                                "))
            Dim transferButton As Button = __BuildControlbtTrnsfer()
            parser.AddParsedSubObject(transferButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(__ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The grid sits in a scrolling div sized at 90% height. Long lists scroll inside the
            ' panel instead of stretching the page.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div id=""divMedicine"" style=""height: 90%; overflow: auto;"">" & vbCrLf & "                            "))
            Dim grid As GridView = __BuildControlgrdtemplate()
            parser.AddParsedSubObject(grid)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
            Dim copyPanel As HtmlGenericControl = __BuildControldivCopy()
            parser.AddParsedSubObject(copyPanel)
            ' The image is plain markup that starts hidden with display: none. Only client-side
            ' changes can show it.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <img id=""divTransfer1"" src=""../img/Right.png"" style=""margin-left: 300px; display: none;"" />" & vbCrLf & "                        </div>" & vbCrLf & "                    "))
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            ' ControlID is a plain string naming a control outside the panel. EventName
            ' ServerClick matches the HtmlInputButton event, while the Button triggers below use
            ' Click.
            trigger.ControlID = "btnViewFavourites"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btCopy"
            trigger.EventName = "Click"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btSave"
            trigger.EventName = "Click"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnCancel"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control28(__ctrl As UpdatePanelTriggerCollection)
            ' These four triggers let the view, copy, save and clear buttons, all outside the
            ' panel, refresh the grid and copy panel by partial postback instead of a full page
            ' reload.
            Dim viewTrigger As AsyncPostBackTrigger = __BuildControl__control29()
            __ctrl.Add(viewTrigger)
            Dim copyTrigger As AsyncPostBackTrigger = __BuildControl__control30()
            __ctrl.Add(copyTrigger)
            Dim saveTrigger As AsyncPostBackTrigger = __BuildControl__control31()
            __ctrl.Add(saveTrigger)
            Dim cancelTrigger As AsyncPostBackTrigger = __BuildControl__control32()
            __ctrl.Add(cancelTrigger)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UpdatePanel1 = ctrl
            ' The content template is built through a delegate. The grid and copy panel are
            ' created when the UpdatePanel instantiates its template, not when this function
            ' returns.
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control6))
            ctrl.ID = "UpdatePanel1"
            __BuildControl__control28(ctrl.Triggers)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSpFavMsg() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("span")
            SpFavMsg = ctrl
            ctrl.ID = "SpFavMsg"
            ' SpFavMsg is outside UpdatePanel1. Text set on it during an asynchronous postback
            ' does not reach the browser, because only the panel's content is sent back.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 16px; color: Red;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlSpSaveFavMsg() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("span")
            ' SpSaveFavMsg is also outside the panel, so the same partial-postback limit applies
            ' to it.
            SpSaveFavMsg = ctrl
            ctrl.ID = "SpSaveFavMsg"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-left: 34%; color: rgb(6, 54, 82)")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlhidHeight() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ' A hidden field with no value set here. It is posted with the form like the other
            ' hidden inputs.
            hidHeight = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidHeight"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtCopy() As Button
            Dim ctrl As New Button()
            btCopy = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btCopy"
            ctrl.CssClass = "NewButton"
            ' btCopy is outside the panel and is named by the Click trigger. Pressing it refreshes
            ' the panel asynchronously, which is where divCopy can be shown.
            ctrl.ToolTip = "Copy Favourites from One Doctor to Another"
            ctrl.Text = "Copy Doctor Favourite"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As Button
            Dim ctrl As New Button()
            btSave = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btSave"
            ctrl.CssClass = "NewButton"
            ' btSave is likewise outside the panel and refreshes it through its own Click trigger.
            ctrl.Text = "Save Favourites [Alt+S]"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnCancel() As HtmlButton
            Dim ctrl As New HtmlButton()
            ' btnCancel is an HtmlButton, so the trigger listens for ServerClick. The accesskey c
            ' matches the Clear [Alt+C] caption.
            btnCancel = ctrl
            ctrl.ID = "btnCancel"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight: normal;" & vbCrLf & "            min-width: 100px;")
            CType(ctrl, IAttributeAccessor).SetAttribute("accesskey", "c")
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            Clear [Alt+C]"))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDoctempmapingForm() As HtmlForm
            Dim ctrl As New HtmlForm()
            DoctempmapingForm = ctrl
            ctrl.ID = "DoctempmapingForm"
            Dim parser As IParserAccessor = ctrl
            ' Children are added in markup order, which is also their render order inside the
            ' form.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The ScriptManager is added before UpdateProgress and UpdatePanel. Controls that need
            ' it must find it already on the page, so moving it later in the form breaks them.
            Dim scriptManager As ScriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim progress As UpdateProgress = __BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div class=""divOuterWithScollHead"" style=""background-color: white;"">" & vbCrLf & "        <div class=""PatientInfoBackground"">" & vbCrLf & "            <div id=""dv_patientInfo"">" & vbCrLf & "                <table>" & vbCrLf & "                    <tr>" & vbCrLf & "                        <td width=""62%"">" & vbCrLf & "                            <div style=""float: left"" class=""lblCaption1 "">" & vbCrLf & "                                <b>" & vbCrLf & "                                    "))
            Dim titleLabel As HtmlGenericControl = __BuildControllblTitle()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(New LiteralControl("</b>" & vbCrLf & "                            </div>" & vbCrLf & "                        </td>" & vbCrLf & "                        <td style=""text-align: right"" width=""15%"">" & vbCrLf & "                                "))
            Dim doctorText As HtmlInputText = __BuildControltxtDoctor()
            parser.AddParsedSubObject(doctorText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim doctorHidden As HtmlInputHidden = __BuildControlhidDoctor()
            parser.AddParsedSubObject(doctorHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td width=""10%"" style=""text-align: right"">" & vbCrLf & "                                "))
            Dim mappingType As RadioButtonList = __BuildControlrbnmapingtype()
            parser.AddParsedSubObject(mappingType)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td width=""2%"">" & vbCrLf & "                                Type" & vbCrLf & "                            </td>" & vbCrLf & "                            <td width=""20%"" align=""left"">" & vbCrLf & "                                "))
            Dim templateTypeText As HtmlInputText = __BuildControltxttemplateType()
            parser.AddParsedSubObject(templateTypeText)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim templateTypeHidden As HtmlInputHidden = __BuildControlhidtemplatetype()
            parser.AddParsedSubObject(templateTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim ttnCodeHidden As HtmlInputHidden = __BuildControlhdnttncode()
            parser.AddParsedSubObject(ttnCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                            <td width=""6%"">" & vbCrLf & "                                "))
            Dim viewButton As HtmlInputButton = __BuildControlbtnViewFavourites()
            parser.AddParsedSubObject(viewButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
            Dim favHidden As HtmlInputHidden = __BuildControlhidFav()
            parser.AddParsedSubObject(favHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            </td>" & vbCrLf & "                        </tr>" & vbCrLf & "                    </table>" & vbCrLf & "                </div>" & vbCrLf & "                "))
            ' The UpdatePanel is nested inside the dv_patientInfo block, just below the filter row
            ' of doctor, mapping type and template type inputs.
            Dim updatePanel As UpdatePanel = __BuildControlUpdatePanel1()
            parser.AddParsedSubObject(updatePanel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "        </div>" & vbCrLf & "        "))
            Dim favMessage As HtmlGenericControl = __BuildControlSpFavMsg()
            parser.AddParsedSubObject(favMessage)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <b>"))
            Dim saveFavMessage As HtmlGenericControl = __BuildControlSpSaveFavMsg()
            parser.AddParsedSubObject(saveFavMessage)
            parser.AddParsedSubObject(New LiteralControl("</b>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            Dim heightHidden As HtmlInputHidden = __BuildControlhidHeight()
            parser.AddParsedSubObject(heightHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div align=""right"" style=""text-align: center; padding: 2; color: #0e73b6; margin-top: 493px;"">" & vbCrLf & "        "))
            Dim copyButton As Button = __BuildControlbtCopy()
            parser.AddParsedSubObject(copyButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Dim saveButton As Button = __BuildControlbtSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Dim cancelButton As HtmlButton = __BuildControlbtnCancel()
            parser.AddParsedSubObject(cancelButton)
            ' btnClose is plain markup rather than a server control. It raises no server event and
            ' relies only on client-side behaviour.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <button id=""btnClose"" class=""NewButton"" style=""font-weight: normal; min-width: 100px;""" & vbCrLf & "            accesskey=""o"">" & vbCrLf & "            Close [Alt+O]</button>" & vbCrLf & "    </div>" & vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As emr_doctemplatemapping_aspx)
            ' Event validation is turned off before the tree exists. Posted values from controls
            ' such as the radio list are not checked against what was rendered.
            __ctrl.EnableEventValidation = False
            ' The culture is set before any control is created. CultureInfo.CurrentCulture in the
            ' binding handlers then reflects it.
            InitializeCulture()
            Dim form As HtmlForm = __BuildControlDoctempmapingForm()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(form)
            ' The render delegate replaces default child rendering. The page output comes from
            ' __Render__control1, which writes the shell and then the form.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
        End Sub

        Private Sub __Render__control1(__w As HtmlTextWriter, parameterContainer As Control)
            ' Writes the doctype and head, including the jQuery, jQuery UI and page script
            ' references, straight to the output. None of this is a server control.
            __w.Write("<!DOCTYPE HTML PUBLIC ""-//W3C//DTD HTML 4.01 Transitional//EN"" ""http://www.w3.org/TR/html4/Loose.dtd"">" & vbCrLf & vbCrLf & "<html>" & vbCrLf & "<head>" & vbCrLf & "    <title>Doctor Wise Template Favourites</title>" & vbCrLf & "    <link rel=""stylesheet"" href=""../Scripts/themes/base/jquery-ui.min.css"" />" & vbCrLf & "    <script src=""../Scripts/jquery.min.js""></script>" & vbCrLf & "    <script src=""../Scripts/jquery-ui.min.js""></script>" & vbCrLf & "    <script src=""../Scripts/DocTemplateMapping.js""></script>" & vbCrLf & "</head>" & vbCrLf)
            ' Request("Module") searches the query string, form, cookies and server variables in
            ' turn. The found value is HTML-encoded before writing, and nothing is written when no
            ' item by that name exists.
            __w.Write(Server.HtmlEncode(Request("Module")))
            __w.Write(vbCrLf & "<body>" & vbCrLf & "    ")
            ' Controls(0) is the form, the only child __BuildControlTree adds to the page. Adding
            ' another child before it would change what renders here.
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base initialization runs first, then the tree is built. The dependencies and
            ' input validation are registered only after that.
            MyBase.FrameworkInitialize()
            __BuildControlTree(Me)
            AddWrappedFileDependencies(__fileDependencies)
            ' Turns on request validation for the form, query string and cookies. Values that fail
            ' the check raise an error when they are read.
            Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Supplies a fixed integer as this page type's hash code instead of one computed at
            ' run time.
            Return 228339748
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' Forwards the request to the base page, which runs the whole page life cycle for this
            ' instance.
            MyBase.ProcessRequest(context)
        End Sub

    End Class

End Namespace
