Imports System.Globalization
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    ''' <summary>
    ''' Page type for ~/EMR/SocialComplaintExam.aspx. It takes its event handling from
    ''' EMR_SocialComplaintExam and builds every control in code. The control tree is one form
    ''' holding favourites controls, hidden navigation fields, a ScriptManager, an UpdatePanel with
    ''' a checkbox list and two repeaters, and a save button. Static markup between the controls
    ''' comes from slices of one shared string resource. Implementing IRequiresSessionState gives
    ''' each request read and write access to session state.
    ''' </summary>
    Public Class emr_socialcomplaintexam_aspx
        Inherits Global.EMR_SocialComplaintExam
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance in the AppDomain. The first constructor run sets it after
        ''' filling __stringResource and __fileDependencies, so later pages skip that one-time
        ''' setup.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' The page's static markup, loaded once by ReadStringResource. FrameworkInitialize points
        ''' each instance at it before any resource-based literal or UTF-8 resource write reads from
        ''' it.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the .aspx and .aspx.vb paths. It is built once in the constructor and
        ''' handed to AddWrappedFileDependencies on every request.
        ''' </summary>
        Private Shared __fileDependencies As Object

        ''' <summary>
        ''' Sets the page's virtual path on each instance, then does the shared setup only when the
        ''' flag is still False.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Sub New()
            ' Runs on every instance, outside the shared check, because each page object needs its
            ' own path. Relative URLs such as ../Img/boxclose.png resolve against the ~/EMR/
            ' folder taken from this value.
            Me.AppRelativeVirtualPath = "~/EMR/SocialComplaintExam.aspx"
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' New String(1) {} has an upper bound of 1, so the array holds exactly two paths,
                ' filled at indexes 0 and 1.
                Dim dependencies As String() = New String(1) {}
                dependencies(0) = "~/EMR/SocialComplaintExam.aspx"
                dependencies(1) = "~/EMR/SocialComplaintExam.aspx.vb"
                ' Both files become dependencies, so a change to either the markup file or the
                ' code file affects this page type.
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set only after both shared fields are assigned. On the same thread, a page that
                ' sees True therefore always finds the resource and the dependency list ready.
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False turns off the wiring of handlers found by name, such as Page_Load. A
        ''' handler in the base class must be attached explicitly, for example with a Handles
        ''' clause, or it never runs.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Builds the Done button of the favourites area. It is stored in the btnFavClose field so
        ''' the base class can reach it, and it is returned for the form to add.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnFavClose() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            ' The field is assigned before any property is set, so code that uses btnFavClose sees
            ' the same instance that is placed in the form.
            btnFavClose = ctrl
            ' HTML controls keep attributes set through IAttributeAccessor in their Attributes
            ' collection, which is why type="button" is written out as given.
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnFavClose"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            ctrl.Value = "Done"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the Mandatory checkbox. No Checked value is set, so it renders unchecked unless
        ''' posted data or later server code changes it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlchkManFld() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            chkManFld = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            ctrl.ID = "chkManFld"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the label for chkManFld. Its text is a child literal, not an attribute.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblManFld() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblManFld = ctrl
            ' The for attribute uses the bare ID chkManFld. Both controls sit directly in the
            ' form, under the page, so the rendered id stays chkManFld and clicking the label
            ' toggles the box.
            CType(ctrl, IAttributeAccessor).SetAttribute("for", "chkManFld")
            ctrl.ID = "lblManFld"
            Dim parser As IParserAccessor = ctrl
            ' AddParsedSubObject adds the literal as a child control, so the label renders
            ' "Mandatory" between its opening and closing tags.
            parser.AddParsedSubObject(New LiteralControl("Mandatory"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden field with no starting value. It posts back whatever server code or client script
        ''' last put in it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnDoCodeFav() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnDoCodeFav = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnDoCodeFav"
            Return ctrl
        End Function

        ''' <summary>
        ''' Second favourites hidden field, built the same way as hdnDoCodeFav and likewise empty at
        ''' first render.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnEdnSlNoFav() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnEdnSlNoFav = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnEdnSlNoFav"
            Return ctrl
        End Function

        ''' <summary>
        ''' Creates the page's single ScriptManager. The form adds it ahead of UpdPanel, so the
        ''' manager's Init runs first and the panel finds it on the page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim ctrl As New ScriptManager()
            ScriptManager1 = ctrl
            ctrl.ID = "ScriptManager1"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the heading label. Its text is a fixed child literal.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblTitle() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblTitle = ctrl
            ctrl.ID = "lblTitle"
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl("Past Medical History"))
            Return ctrl
        End Function

        ''' <summary>
        ''' Message label for the favourites area. It starts with no text and uses the infoTip class
        ''' for styling.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControllblFavMessage() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("label")
            lblFavMessage = ctrl
            ctrl.ID = "lblFavMessage"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "infoTip")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the Manage Favourites button. It is a plain type="button" input, so clicking it
        ''' causes no postback by itself.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtnMangeFav() As HtmlInputButton
            Dim ctrl As New HtmlInputButton()
            btnMangeFav = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
            ctrl.ID = "btnMangeFav"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "font-weight: normal; font-size: 11px; margin-top: -5px;")
            ctrl.Value = "Manage Favourites"
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden screen-type field. The "0" is only the value on first render, and a postback
        ''' replaces it with the posted value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtScreenType() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            txtScreenType = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtScreenType"
            ctrl.Value = "0"
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden field for a next URL. It starts empty and sits outside UpdPanel, so async
        ''' postbacks never re-render it and its client value survives them.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtNextUrl() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            txtNextUrl = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtNextUrl"
            ctrl.Value = ""
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden field for a previous URL, built like txtNextUrl. It starts empty and sits outside
        ''' the panel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControltxtPrevUrl() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            txtPrevUrl = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtPrevUrl"
            ctrl.Value = ""
            Return ctrl
        End Function

        ''' <summary>
        ''' Change-flag hidden field. It is the first control inside the UpdatePanel content, so
        ''' every async postback of the panel re-renders it.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhdnChanged() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hdnChanged = ctrl
            ' Controls built for a template are created later, when the template is instantiated.
            ' TemplateControl = Me ties them back to this page for URL resolution and skins.
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnChanged"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the checkbox list shown at the top of the panel. No items are added in this
        ''' builder.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlchkItems() As CheckBoxList
            Dim ctrl As New CheckBoxList()
            chkItems = ctrl
            ctrl.TemplateControl = Me
            ' The page's style-sheet skin is applied before the properties below are set, so each
            ' explicit value here overrides what the skin sets.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "chkItems"
            ctrl.CssClass = "TableData FS11 nowrap LGBorder"
            ' 100.0R is a Double. With UnitType.Percentage it renders as width 100%.
            ctrl.Width = New Unit(100.0R, UnitType.Percentage)
            ' Each tick posts back at once. Because chkItems is also an async trigger on
            ' SelectedIndexChanged, that postback refreshes only UpdPanel.
            ctrl.AutoPostBack = True
            ' RepeatColumns is left at 0, so a horizontal table puts every item in one row. The
            ' enclosing divChkBoxes, capped at 130px high with overflow:auto, scrolls the list.
            ctrl.RepeatDirection = RepeatDirection.Horizontal
            ctrl.RepeatLayout = RepeatLayout.Table
            Return ctrl
        End Function

        ''' <summary>
        ''' Header label for the editable table. Its ID is unique within the header item, which is
        ''' its own naming container.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblDescriptionTitle"
            ctrl.Text = "Medical History"
            Return ctrl
        End Function

        ''' <summary>
        ''' Instantiates the header of rptComplaintExam into the given container: a resource slice,
        ''' the title label, then a second slice.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Arguments are offset, length and an ASCII-only flag. The slices tile the resource
            ' with no gaps: 0 to 385 here, then 385 + 712 = 1097, where the previous-entries
            ' header begins. Changing one length therefore shifts every later offset.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 385, True))
            Dim titleLabel As Label = __BuildControl__control4()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(385, 712, True))
        End Sub

        ''' <summary>
        ''' Opens each editable row and writes its serial number into the first cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As DataBoundLiteralControl
            ' DataBoundLiteralControl(2, 1) holds two static strings and one bound string,
            ' rendered as static 0, bound 0, static 1. With Slno = 3 the output is
            ' "<tr><td>3</td><td>", which leaves the second cell open for lblItem.
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                <tr>" & vbCrLf & "                                    <td>")
            ctrl.SetStaticString(1, "</td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        ")
            ' The handler runs only when DataBind reaches this control, so the serial stays blank
            ' until the repeater is data-bound.
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control6
            Return ctrl
        End Function

        ''' <summary>
        ''' Reads the row's Slno column. A row without that column fails here, while a DBNull value
        ''' becomes "" through Convert.ToString.
        ''' </summary>
        Public Sub __DataBind__control6(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer is the RepeaterItem made from the item template. The cast assumes
            ' the control is still placed directly in that template.
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("Slno"), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Label inside the second cell. Its text is set only during data binding.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblItem"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control7
            Return ctrl
        End Function

        Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As Label = CType(sender, Label)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Shows the row's Desc column. Like the other bindings, this uses the current culture
            ' for any number-to-text conversion.
            target.Text = Convert.ToString(container.DataItem("Desc"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Hidden field that stores the row's UseNo flag next to the No checkbox.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hdnNo"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control8
            Return ctrl
        End Function

        ''' <summary>
        ''' Copies UseNo into hdnNo. The chkNo checkbox beside it is never bound, so this hidden
        ''' field alone carries the stored No value into the page.
        ''' </summary>
        Public Sub __DataBinding__control8(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("UseNo"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds the row's No checkbox. Its Checked state is not set at binding time.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            ctrl.ID = "chkNo"
            ' Each repeater item is a naming container, so every row's chkNo gets a distinct
            ' rendered name and id built from its UniqueID.
            ctrl.Name = "chkNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden field that stores the row's UseYes flag next to the Yes checkbox.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "HdnYes"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control10
            Return ctrl
        End Function

        ''' <summary>
        ''' Copies UseYes into HdnYes. The chkYes checkbox itself is not bound.
        ''' </summary>
        Public Sub __DataBinding__control10(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("UseYes"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds the row's Yes checkbox, in the same way as chkNo.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            ctrl.ID = "chkYes"
            ctrl.Name = "chkYes"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the period-length text box of a row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 25px; text-align: center;")
            ctrl.ID = "txtPeriod"
            ' MaxLength 4 allows at most four characters, such as "9999". The inline onkeypress
            ' returns the result of NumbersOnly, so a false result cancels the keystroke.
            ctrl.MaxLength = 4
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", " return NumbersOnly(event)")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control12
            Return ctrl
        End Function

        ''' <summary>
        ''' Fills the period value and locks the box when the row is marked No.
        ''' </summary>
        Public Sub __DataBinding__control12(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputText = CType(sender, HtmlInputText)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("Period"), CultureInfo.CurrentCulture)
            ' Disabled only when UseNo reads exactly "1". For UseNo = "1" the box is disabled, and
            ' browsers do not post disabled inputs. For "0", or DBNull, which becomes "", it stays
            ' editable.
            target.Disabled = CBool(IIf(Convert.ToString(container.DataItem("UseNo"), CultureInfo.CurrentCulture) = "1", True, False))
        End Sub

        ''' <summary>
        ''' First option of the row's unit list. It has value "0" and is preselected, so a row with
        ''' no chosen unit posts "0".
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As ListItem
            Dim item As New ListItem()
            item.Value = "0"
            item.Selected = True
            item.Text = "--Select--"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Hour(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control16() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Day(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As ListItem
            Dim item As New ListItem()
            item.Value = "3"
            item.Text = "Week(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As ListItem
            Dim item As New ListItem()
            item.Value = "4"
            item.Text = "Month(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As ListItem
            Dim item As New ListItem()
            item.Value = "5"
            item.Text = "Year(s)"
            Return item
        End Function

        ''' <summary>
        ''' Builds the row's unit drop-down. Options are added in order: --Select-- (0), Hour(s)
        ''' (1), Day(s) (2), Week(s) (3), Month(s) (4) and Year(s) (5).
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            ctrl.TemplateControl = Me
            ctrl.ID = "cmbPeriodType"
            Dim selectItem As ListItem = __BuildControl__control14()
            Dim parser As IParserAccessor = ctrl
            ' The AddParsedSubObject order is the option order, and each option's value matches
            ' its position. Reordering these calls changes which index each value sits at.
            parser.AddParsedSubObject(selectItem)
            Dim hourItem As ListItem = __BuildControl__control15()
            parser.AddParsedSubObject(hourItem)
            Dim dayItem As ListItem = __BuildControl__control16()
            parser.AddParsedSubObject(dayItem)
            Dim weekItem As ListItem = __BuildControl__control17()
            parser.AddParsedSubObject(weekItem)
            Dim monthItem As ListItem = __BuildControl__control18()
            parser.AddParsedSubObject(monthItem)
            Dim yearItem As ListItem = __BuildControl__control19()
            parser.AddParsedSubObject(yearItem)
            ' The binding below sets only Disabled. The row's stored PeriodType reaches the page
            ' through the hidden txtPeriodType, not through this select's selected option.
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control13
            Return ctrl
        End Function

        Public Sub __DataBinding__control13(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlSelect = CType(sender, HtmlSelect)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Uses the same UseNo = "1" rule as txtPeriod, so the period value and its unit are
            ' always locked or unlocked together.
            target.Disabled = CBool(IIf(Convert.ToString(container.DataItem("UseNo"), CultureInfo.CurrentCulture) = "1", True, False))
        End Sub

        ''' <summary>
        ''' Bound-only literal that becomes the body of txtDetails, the textarea.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As DataBoundLiteralControl
            ' DataBoundLiteralControl(1, 1) has one static slot, which is left unset, and one
            ' bound slot, which holds the row's Details text.
            Dim ctrl As New DataBoundLiteralControl(1, 1)
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control21
            Return ctrl
        End Function

        Public Sub __DataBind__control21(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' A textarea takes its value from its inner content, so this bound text is what the
            ' user sees and edits.
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("Details"), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Builds the one-row details textarea that ends each editable row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            ctrl.TemplateControl = Me
            ctrl.Rows = 1
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Dictionary")
            CType(ctrl, IAttributeAccessor).SetAttribute("spellcheck", "false")
            ctrl.ID = "txtDetails"
            ' maxlength is passed through as a plain attribute for the browser to apply. The
            ' builder itself sets no length on the server control.
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "998")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 94%")
            Dim detailsLiteral As DataBoundLiteralControl = __BuildControl__control21()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(detailsLiteral)
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden field for the row's ItemSlno. It is kept apart from txtSlno, which holds the
        ''' row's Slno.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtItemSlno"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control22
            Return ctrl
        End Function

        Public Sub __DataBinding__control22(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("ItemSlno"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Hidden field holding the row's Slno, the same value the row shows in its first cell.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtSlno"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control23
            Return ctrl
        End Function

        Public Sub __DataBinding__control23(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("Slno"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Hidden field that carries the row's stored PeriodType.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtPeriodType"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control24
            Return ctrl
        End Function

        ''' <summary>
        ''' Writes PeriodType as text. This is the only place the row template uses that column.
        ''' </summary>
        Public Sub __DataBinding__control24(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("PeriodType"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Builds the per-row delete button.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "imgDelete"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 0px; margin-top: 0px; margin-right: 2px;")
            ctrl.CssClass = "NewButton"
            ' Resolved against the page folder: ~/EMR/ plus ../Img/boxclose.png gives
            ' ~/Img/boxclose.png.
            ctrl.ImageUrl = "../Img/boxclose.png"
            ctrl.ToolTip = "Delete Row"
            ' Clicking posts back, and the command bubbles to rptComplaintExam's ItemCommand with
            ' CommandName "DeleteRow".
            ctrl.CommandName = "DeleteRow"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control25
            Return ctrl
        End Function

        Public Sub __DataBinding__control25(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Sets the delete command's argument to the row's SlNo, so the row with SlNo 7 sends
            ' "7". Without a data-bound row the argument stays empty.
            target.CommandArgument = Convert.ToString(container.DataItem("SlNo"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Instantiates one editable row per data item. Cells run serial, description, No, Yes,
        ''' period, unit, details with its hidden fields, and delete. The AddParsedSubObject order
        ''' is the render order, so moving a call moves the control between cells.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Control)
            Dim slnoLiteral As DataBoundLiteralControl = __BuildControl__control6()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(slnoLiteral)
            Dim itemLabel As Label = __BuildControl__control7()
            parser.AddParsedSubObject(itemLabel)
            ' Closes the description cell that control6's second static string opened, and opens
            ' the centred No cell.
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                    <td style=""text-align:center;"">" & vbCrLf & "                                        "))
            Dim noHidden As HtmlInputHidden = __BuildControl__control8()
            parser.AddParsedSubObject(noHidden)
            Dim noCheck As HtmlInputCheckBox = __BuildControl__control9()
            parser.AddParsedSubObject(noCheck)
            ' Each label points at the bare id chkNo. Rows are naming containers, so a row's
            ' checkbox id carries the row prefix.
            parser.AddParsedSubObject(New LiteralControl("<label class=""lblForchkNo"" for=""chkNo"">No</label></td>" & vbCrLf & "                                    <td style=""text-align:center;"">" & vbCrLf & "                                        "))
            Dim yesHidden As HtmlInputHidden = __BuildControl__control10()
            parser.AddParsedSubObject(yesHidden)
            Dim yesCheck As HtmlInputCheckBox = __BuildControl__control11()
            parser.AddParsedSubObject(yesCheck)
            parser.AddParsedSubObject(New LiteralControl("<label class=""lblForchkYes"" for=""chkYes"">Yes</label></td>" & vbCrLf & "                                    <td style="""">" & vbCrLf & "                                        "))
            Dim periodText As HtmlInputText = __BuildControl__control12()
            parser.AddParsedSubObject(periodText)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                    <td style="""">" & vbCrLf & "                                        "))
            Dim periodTypeSelect As HtmlSelect = __BuildControl__control13()
            parser.AddParsedSubObject(periodTypeSelect)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim detailsArea As HtmlTextArea = __BuildControl__control20()
            parser.AddParsedSubObject(detailsArea)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Dim itemSlnoHidden As HtmlInputHidden = __BuildControl__control22()
            parser.AddParsedSubObject(itemSlnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Dim slnoHidden As HtmlInputHidden = __BuildControl__control23()
            parser.AddParsedSubObject(slnoHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Dim periodTypeHidden As HtmlInputHidden = __BuildControl__control24()
            parser.AddParsedSubObject(periodTypeHidden)
            ' Hidden fields share the details cell, so they post back with the row but take no
            ' width.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""text-align: center;"">" & vbCrLf & "                                        "))
            Dim deleteButton As ImageButton = __BuildControl__control25()
            parser.AddParsedSubObject(deleteButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                            "))
        End Sub

        ''' <summary>
        ''' Entry box for a new item's description in the footer row. It starts blank and carries
        ''' the Mandatory class.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            ctrl.Name = "txtFootDesc"
            CType(ctrl, IAttributeAccessor).SetAttribute("placeholder", "")
            ctrl.ID = "txtFootDesc"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 94%")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory")
            Return ctrl
        End Function

        ''' <summary>
        ''' Footer No checkbox. Its ID repeats the one in the item rows, which does not clash
        ''' because the footer item is its own naming container.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            ctrl.ID = "chkNo"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            ctrl.TemplateControl = Me
            ctrl.ID = "chkYes"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            Return ctrl
        End Function

        ''' <summary>
        ''' Footer period box. It starts as "" and uses the same four-character limit and
        ''' NumbersOnly key handler as the rows.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control30() As HtmlInputText
            Dim ctrl As New HtmlInputText()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 25px; text-align: center;")
            ctrl.ID = "txtFootPeriod"
            ctrl.Value = ""
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", " return NumbersOnly(event)")
            ctrl.MaxLength = 4
            Return ctrl
        End Function

        ''' <summary>
        ''' The footer repeats the row's unit options, with --Select-- (value "0") preselected.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As ListItem
            Dim item As New ListItem()
            item.Value = "0"
            item.Selected = True
            item.Text = "--Select--"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Hour(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Day(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As ListItem
            Dim item As New ListItem()
            item.Value = "3"
            item.Text = "Week(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As ListItem
            Dim item As New ListItem()
            item.Value = "4"
            item.Text = "Month(s)"
            Return item
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As ListItem
            Dim item As New ListItem()
            item.Value = "5"
            item.Text = "Year(s)"
            Return item
        End Function

        ''' <summary>
        ''' Footer unit drop-down, with the same ID and options as the rows. It has no DataBinding
        ''' handler, so it is never disabled here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control31() As HtmlSelect
            Dim ctrl As New HtmlSelect()
            ctrl.TemplateControl = Me
            ctrl.ID = "cmbPeriodType"
            Dim selectItem As ListItem = __BuildControl__control32()
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(selectItem)
            Dim hourItem As ListItem = __BuildControl__control33()
            parser.AddParsedSubObject(hourItem)
            Dim dayItem As ListItem = __BuildControl__control34()
            parser.AddParsedSubObject(dayItem)
            Dim weekItem As ListItem = __BuildControl__control35()
            parser.AddParsedSubObject(weekItem)
            Dim monthItem As ListItem = __BuildControl__control36()
            parser.AddParsedSubObject(monthItem)
            Dim yearItem As ListItem = __BuildControl__control37()
            parser.AddParsedSubObject(yearItem)
            Return ctrl
        End Function

        ''' <summary>
        ''' Footer details textarea. It starts empty and has the same browser maxlength as the row
        ''' version.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As HtmlTextArea
            Dim ctrl As New HtmlTextArea()
            ctrl.TemplateControl = Me
            ctrl.Rows = 1
            CType(ctrl, IAttributeAccessor).SetAttribute("spellcheck", "false")
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "Dictionary")
            ctrl.ID = "txtFootItemDesc"
            CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "998")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 94%")
            Return ctrl
        End Function

        ''' <summary>
        ''' Footer hidden field with no starting value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control39() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtFootItemSerial"
            Return ctrl
        End Function

        ''' <summary>
        ''' Footer hidden field that starts as an empty string.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidFootDesc"
            ctrl.Value = ""
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the footer's add button.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control41() As ImageButton
            Dim ctrl As New ImageButton()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ImageUrl = "../Img/OK.png"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 2px; margin-top: 0px; margin-right: 2px;")
            ' Posts the "AddRow" command to the repeater's ItemCommand. No CommandArgument is set,
            ' so the argument is an empty string.
            ctrl.CommandName = "AddRow"
            ctrl.CssClass = "NewButton"
            ctrl.ID = "imgAdd"
            ctrl.ToolTip = "Add Item"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the repeater footer as an entry row. Its first cell is empty because a new item
        ''' has no serial yet, and the row ends the table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control26(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <tr>" & vbCrLf & "                                    <td></td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim footDesc As HtmlInputText = __BuildControl__control27()
            parser.AddParsedSubObject(footDesc)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td style=""text-align:center;"">" & vbCrLf & "                                        "))
            Dim noCheck As HtmlInputCheckBox = __BuildControl__control28()
            parser.AddParsedSubObject(noCheck)
            parser.AddParsedSubObject(New LiteralControl("<label class=""lblForchkNo"" for=""chkNo"">No</label></td>" & vbCrLf & "                                    <td style=""text-align:center;"">" & vbCrLf & "                                        "))
            Dim yesCheck As HtmlInputCheckBox = __BuildControl__control29()
            parser.AddParsedSubObject(yesCheck)
            parser.AddParsedSubObject(New LiteralControl("<label class=""lblForchkYes"" for=""chkYes"">Yes</label></td>" & vbCrLf & "                                    <td style="""">" & vbCrLf & "                                        "))
            Dim footPeriod As HtmlInputText = __BuildControl__control30()
            parser.AddParsedSubObject(footPeriod)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                    <td style="""">" & vbCrLf & "                                        "))
            Dim periodTypeSelect As HtmlSelect = __BuildControl__control31()
            parser.AddParsedSubObject(periodTypeSelect)
            parser.AddParsedSubObject(New LiteralControl("</td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
            Dim footItemDesc As HtmlTextArea = __BuildControl__control38()
            parser.AddParsedSubObject(footItemDesc)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Dim footItemSerial As HtmlInputHidden = __BuildControl__control39()
            parser.AddParsedSubObject(footItemSerial)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        "))
            Dim footDescHidden As HtmlInputHidden = __BuildControl__control40()
            parser.AddParsedSubObject(footDescHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & vbCrLf & "                                    <td style=""text-align: center;"">" & vbCrLf & "                                        "))
            Dim addButton As ImageButton = __BuildControl__control41()
            parser.AddParsedSubObject(addButton)
            ' Writes the closing </tbody> and </table>, so the table markup started before the
            ' items must close here.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                </tr>" & vbCrLf & "                                </tbody>" & vbCrLf & "                        </table>" & vbCrLf & "                            "))
        End Sub

        ''' <summary>
        ''' Creates the editable repeater from three template builders. A Repeater still renders its
        ''' header and footer when bound to an empty source, so the entry row appears even with no
        ''' items.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlrptComplaintExam() As Repeater
            Dim ctrl As New Repeater()
            rptComplaintExam = ctrl
            ctrl.TemplateControl = Me
            ' Each CompiledTemplateBuilder calls the given method whenever the repeater
            ' instantiates that template: once for the header, once per data item, and once for
            ' the footer.
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control3))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control5))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control26))
            ctrl.ID = "rptComplaintExam"
            Return ctrl
        End Function

        ''' <summary>
        ''' Header label of the read-only previous-entries table, with the same ID and text as the
        ''' editable header label.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblDescriptionTitle"
            ctrl.Text = "Medical History"
            Return ctrl
        End Function

        ''' <summary>
        ''' Header of rptPreviousComplaints: a resource slice from 1097 to 1527, the label, then a
        ''' slice from 1527 to 1931.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control42(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1097, 430, True))
            Dim titleLabel As Label = __BuildControl__control43()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1527, 404, True))
        End Sub

        ''' <summary>
        ''' Writes the first four cells of a previous-entry row from one bound literal.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As DataBoundLiteralControl
            ' Five static and four bound strings, rendered alternately from static 0 to static 4.
            ' The fourth cell, which holds the period, stays open so the label and hidden field
            ' that follow land inside it.
            Dim ctrl As New DataBoundLiteralControl(5, 4)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                    <tr>" & vbCrLf & "                                        <td>")
            ctrl.SetStaticString(1, "</td>" & vbCrLf & "                                        <td>")
            ctrl.SetStaticString(2, "</td>" & vbCrLf & "                                        <td>")
            ctrl.SetStaticString(3, "</td>" & vbCrLf & "                                        <td>")
            ctrl.SetStaticString(4, vbCrLf & "                                            ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control45
            Return ctrl
        End Function

        Public Sub __DataBind__control45(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("rowno"), CultureInfo.CurrentCulture))
            target.SetDataBoundString(1, Convert.ToString(container.DataItem("DESCRIPTION"), CultureInfo.CurrentCulture))
            ' Shows "Yes" only when USEYES equals "1" and "No" for any other value. A row with
            ' USEYES "0" shows No.
            target.SetDataBoundString(2, Convert.ToString(IIf(container.DataItem("USEYES") = "1", "Yes", "No"), CultureInfo.CurrentCulture))
            ' Shows the PERIOD value unless it is "0", in which case the cell is blank. PERIOD "3"
            ' shows 3, and PERIOD "0" shows nothing.
            target.SetDataBoundString(3, Convert.ToString(IIf(container.DataItem("PERIOD") <> "0", container.DataItem("PERIOD"), ""), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Label in the period cell. It has no binding, so it renders with no text.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As Label
            Dim ctrl As New Label()
            ctrl.TemplateControl = Me
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "lblItem"
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden PeriodType in the read-only rows, bound in the same way as the editable row's
        ''' txtPeriodType.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            ctrl.TemplateControl = Me
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "txtPeriodType"
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control47
            Return ctrl
        End Function

        Public Sub __DataBinding__control47(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Convert.ToString(container.DataItem("PeriodType"), CultureInfo.CurrentCulture)
        End Sub

        ''' <summary>
        ''' Closes the period cell and writes REMARKS into a last cell before ending the row.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As DataBoundLiteralControl
            Dim ctrl As New DataBoundLiteralControl(2, 1)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                                        </td>" & vbCrLf & "                                        <td>")
            ' Static 1 closes the remarks cell and the <tr> that control45 opened.
            ctrl.SetStaticString(1, "</td>" & vbCrLf & vbCrLf & "                                    </tr>" & vbCrLf & "                                ")
            AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control48
            Return ctrl
        End Function

        Public Sub __DataBind__control48(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Convert.ToString(container.DataItem("REMARKS"), CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Previous-entry row: the four-cell literal, then the empty label and the hidden
        ''' PeriodType inside the period cell, then the remarks literal.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control44(ByVal __ctrl As Control)
            Dim rowLiteral As DataBoundLiteralControl = __BuildControl__control45()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(rowLiteral)
            Dim itemLabel As Label = __BuildControl__control46()
            parser.AddParsedSubObject(itemLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim periodTypeHidden As HtmlInputHidden = __BuildControl__control47()
            parser.AddParsedSubObject(periodTypeHidden)
            Dim remarksLiteral As DataBoundLiteralControl = __BuildControl__control48()
            parser.AddParsedSubObject(remarksLiteral)
        End Sub

        ''' <summary>
        ''' Footer of rptPreviousComplaints. It only closes the tbody and table.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control49(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </tbody>" & vbCrLf & "                        </table>" & vbCrLf & "                                "))
        End Sub

        ''' <summary>
        ''' Read-only repeater. It uses header, item and footer builders just like rptComplaintExam,
        ''' but has no command buttons.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlrptPreviousComplaints() As Repeater
            Dim ctrl As New Repeater()
            rptPreviousComplaints = ctrl
            ctrl.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control42))
            ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control44))
            ctrl.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control49))
            ctrl.ID = "rptPreviousComplaints"
            Return ctrl
        End Function

        ''' <summary>
        ''' Wrapper for the previous entries.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControldivPrevious_Entries() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            divPrevious_Entries = ctrl
            ctrl.TemplateControl = Me
            ctrl.ID = "divPrevious_Entries"
            CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow")
            ' A control with Visible False is not rendered at all, so client script cannot reveal
            ' it. Only server code setting Visible True shows it, and since the div is inside
            ' UpdPanel an async postback can do that.
            ctrl.Visible = False
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%;box-sizing: border-box;margin-top:3px;")
            Dim parser As IParserAccessor = ctrl
            ' Resource slice from 1931 to 2408, which comes before the repeater.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1931, 477, True))
            Dim previousRepeater As Repeater = __BuildControlrptPreviousComplaints()
            parser.AddParsedSubObject(previousRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                    "))
            Return ctrl
        End Function

        ''' <summary>
        ''' Content of UpdPanel, in order: hdnChanged, the checkbox list, the editable repeater, and
        ''' the previous-entries div. Only these controls are re-rendered by an async postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim changedHidden As HtmlInputHidden = __BuildControlhdnChanged()
            parser.AddParsedSubObject(changedHidden)
            ' divChkBoxes and divRpt are plain markup inside literals, not server controls, so
            ' server code cannot reach them.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div id=""divChkBoxes"" style=""width: 100%; box-sizing: border-box; max-height: 130px; overflow: auto;"">" & vbCrLf & "                        "))
            Dim itemsList As CheckBoxList = __BuildControlchkItems()
            parser.AddParsedSubObject(itemsList)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </div>" & vbCrLf & "                    <div id=""divRpt"" style=""margin-top: 3px; width: 100%;box-sizing:border-box;"" class=""LGBorder"">" & vbCrLf & "                        "))
            Dim examRepeater As Repeater = __BuildControlrptComplaintExam()
            parser.AddParsedSubObject(examRepeater)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                    </div>" & vbCrLf & "                    "))
            Dim previousDiv As HtmlGenericControl = __BuildControldivPrevious_Entries()
            parser.AddParsedSubObject(previousDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
        End Sub

        ''' <summary>
        ''' Makes a change of selection in chkItems refresh only UpdPanel.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control51() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            ' Triggers find their control by ID when the panel runs, so renaming chkItems,
            ' btnFavClose or btSave without updating these strings breaks the lookup.
            trigger.ControlID = "chkItems"
            trigger.EventName = "SelectedIndexChanged"
            Return trigger
        End Function

        ''' <summary>
        ''' btnFavClose sits outside the panel, and this trigger turns its ServerClick into an async
        ''' postback.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control52() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btnFavClose"
            trigger.EventName = "ServerClick"
            Return trigger
        End Function

        ''' <summary>
        ''' btSave's Click is an async postback as well, so saving re-renders the panel instead of
        ''' the whole page.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControl__control53() As AsyncPostBackTrigger
            Dim trigger As New AsyncPostBackTrigger()
            trigger.ControlID = "btSave"
            trigger.EventName = "Click"
            Return trigger
        End Function

        ''' <summary>
        ''' Adds the three triggers to the panel's collection.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control50(ByVal __ctrl As UpdatePanelTriggerCollection)
            Dim itemsTrigger As AsyncPostBackTrigger = __BuildControl__control51()
            __ctrl.Add(itemsTrigger)
            Dim favCloseTrigger As AsyncPostBackTrigger = __BuildControl__control52()
            __ctrl.Add(favCloseTrigger)
            Dim saveTrigger As AsyncPostBackTrigger = __BuildControl__control53()
            __ctrl.Add(saveTrigger)
        End Sub

        ''' <summary>
        ''' Builds UpdPanel. The content template is instantiated later by the panel, and the
        ''' triggers are attached here.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlUpdPanel() As UpdatePanel
            Dim ctrl As New UpdatePanel()
            UpdPanel = ctrl
            ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
            ctrl.ID = "UpdPanel"
            __BuildControl__control50(ctrl.Triggers)
            Return ctrl
        End Function

        ''' <summary>
        ''' Row-count hidden field. It is placed outside the panel, so async postbacks do not
        ''' overwrite its client value.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlhidRptRowCount() As HtmlInputHidden
            Dim ctrl As New HtmlInputHidden()
            hidRptRowCount = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
            ctrl.ID = "hidRptRowCount"
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the save button.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlbtSave() As Button
            Dim ctrl As New Button()
            btSave = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "btSave"
            ctrl.CssClass = "NewButton"
            ctrl.Text = "Save & Continue [Alt+S]"
            CType(ctrl, IAttributeAccessor).SetAttribute("Style", "height: 30px; width: 150px;")
            ' Renders as an input of type button that posts back through client script instead of
            ' acting as a native submit button.
            ctrl.UseSubmitBehavior = False
            Return ctrl
        End Function

        ''' <summary>
        ''' Hidden with display:none but still rendered, so its checked state is posted like any
        ''' checkbox.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlchkViewPrevious() As HtmlInputCheckBox
            Dim ctrl As New HtmlInputCheckBox()
            chkViewPrevious = ctrl
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none;")
            ctrl.ID = "chkViewPrevious"
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the form in document order. Literals and resource slices alternate with the
        ''' controls built above, and the slices continue the chain 2408, 3212, 4789, 5050, 5377,
        ''' 5913, 6191, 6486, ending at 7068.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Function __BuildControlMedicalHistory() As HtmlForm
            Dim ctrl As New HtmlForm()
            MedicalHistory = ctrl
            ctrl.ID = "MedicalHistory"
            Dim parser As IParserAccessor = ctrl
            ' Resource slice from 2408 to 3212, placed before the Done button.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2408, 804, True))
            Dim favCloseButton As HtmlInputButton = __BuildControlbtnFavClose()
            parser.AddParsedSubObject(favCloseButton)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3212, 1577, True))
            Dim mandatoryCheck As HtmlInputCheckBox = __BuildControlchkManFld()
            parser.AddParsedSubObject(mandatoryCheck)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td style='width:80%; text-align:left;'>" & vbCrLf & "                            "))
            Dim mandatoryLabel As HtmlGenericControl = __BuildControllblManFld()
            parser.AddParsedSubObject(mandatoryLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4789, 261, True))
            Dim doCodeHidden As HtmlInputHidden = __BuildControlhdnDoCodeFav()
            parser.AddParsedSubObject(doCodeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </td>" & vbCrLf & "                        <td style='width:80%; text-align:left;'>" & vbCrLf & "                            &nbsp;" & vbCrLf & "                            "))
            Dim ednSlNoHidden As HtmlInputHidden = __BuildControlhdnEdnSlNoFav()
            parser.AddParsedSubObject(ednSlNoHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5050, 327, True))
            ' The ScriptManager is added before the UpdatePanel. Init runs in tree order, so the
            ' manager registers itself before the panel looks for it.
            Dim scriptManagerControl As ScriptManager = __BuildControlScriptManager1()
            parser.AddParsedSubObject(scriptManagerControl)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""TitleDisplay"">" & vbCrLf & "                "))
            Dim titleLabel As HtmlGenericControl = __BuildControllblTitle()
            parser.AddParsedSubObject(titleLabel)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5377, 536, True))
            Dim favMessageLabel As HtmlGenericControl = __BuildControllblFavMessage()
            parser.AddParsedSubObject(favMessageLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div style=""float: right; margin-top: -8px"">" & vbCrLf & "                    "))
            Dim manageFavButton As HtmlInputButton = __BuildControlbtnMangeFav()
            parser.AddParsedSubObject(manageFavButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                </div>" & vbCrLf & "                "))
            Dim screenTypeHidden As HtmlInputHidden = __BuildControltxtScreenType()
            parser.AddParsedSubObject(screenTypeHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim nextUrlHidden As HtmlInputHidden = __BuildControltxtNextUrl()
            parser.AddParsedSubObject(nextUrlHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim prevUrlHidden As HtmlInputHidden = __BuildControltxtPrevUrl()
            parser.AddParsedSubObject(prevUrlHidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "            " & vbCrLf & "            "))
            ' The panel comes after the hidden navigation fields, so those fields stay outside the
            ' area that async postbacks refresh.
            Dim updatePanelControl As UpdatePanel = __BuildControlUpdPanel()
            parser.AddParsedSubObject(updatePanelControl)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5913, 278, True))
            Dim rowCountHidden As HtmlInputHidden = __BuildControlhidRptRowCount()
            parser.AddParsedSubObject(rowCountHidden)
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6191, 295, True))
            Dim saveButton As Button = __BuildControlbtSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Dim viewPreviousCheck As HtmlInputCheckBox = __BuildControlchkViewPrevious()
            parser.AddParsedSubObject(viewPreviousCheck)
            ' The last form slice ends at 6486 + 582 = 7068, which is where __Render__control1
            ' starts reading.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6486, 582, True))
            Return ctrl
        End Function

        ''' <summary>
        ''' Builds the page's tree. Culture is set first, the form becomes the page's only child,
        ''' and rendering is then handed to __Render__control1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_socialcomplaintexam_aspx)
            ' Runs before any control is built, so work done while building the tree uses the
            ' culture set here.
            Me.InitializeCulture()
            Dim form As HtmlForm = __BuildControlMedicalHistory()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(form)
            ' The render delegate replaces default child rendering. It writes the surrounding
            ' markup itself and renders Controls(0), which is the form added above.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
        End Sub

        ''' <summary>
        ''' Writes the document around the form. Three resource slices run from 7068 to 17358, 17358
        ''' to 32371, and 32371 to 43006, with two request values placed between them, then the form
        ''' and the closing tags.
        ''' </summary>
        Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 7068, 10290, True)
            ' Request("Type") searches the query string, form, cookies and server variables in
            ' turn. JavaScriptStringEncode escapes quotes, backslashes and control characters for
            ' a JavaScript string literal, and returns "" when the value is missing.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Type")))
            Me.WriteUTF8ResourceString(__w, 17358, 15013, True)
            ' The Popup value is encoded the same way and placed between the second and third
            ' slices.
            __w.Write(HttpUtility.JavaScriptStringEncode(Request("Popup")))
            Me.WriteUTF8ResourceString(__w, 32371, 10635, True)
            ' Only the first child is rendered. The tree builder adds exactly one child, the form,
            ' so this renders the whole form.
            parameterContainer.Controls(0).RenderControl(__w)
            ' Closes the body and html elements after the form.
            __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf & vbCrLf)
        End Sub

        ''' <summary>
        ''' Sets up each request's page object: base setup, then the string resource, the control
        ''' tree, the file dependencies and request validation, in that order.
        ''' </summary>
        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must come before __BuildControlTree, because the resource-based literals created
            ' there read from this pointer starting at offset 0.
            Me.SetStringResourcePointer(__stringResource, 0)
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            ' Marks the request collections for validation. A later read such as Request("Type")
            ' during rendering throws HttpRequestValidationException if the value looks like
            ' markup.
            Me.Request.ValidateInput()
        End Sub

        ''' <summary>
        ''' Returns the same constant on every call. The framework reads it as the hash of this page
        ''' type's control layout.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return -1984974286
        End Function

        ''' <summary>
        ''' Delegates to Page.ProcessRequest, which runs the whole lifecycle: FrameworkInitialize,
        ''' the page events, and rendering through __Render__control1.
        ''' </summary>
        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
