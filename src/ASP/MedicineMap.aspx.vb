Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP

    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class emr_medicinemap_aspx
        Inherits Global.EMR_MedicineMap
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared by every instance of this page in the application domain. The constructor sets it
        ''' to True only at the end of its first-instance block, after __stringResource and
        ''' __fileDependencies have been given values, so it gates that one-time read.
        ''' </summary>
        Private Shared __initialized As Boolean

        ''' <summary>
        ''' Holds what ReadStringResource returned. FrameworkInitialize passes it to
        ''' SetStringResourcePointer on every request. Each CreateResourceBasedLiteralControl and
        ''' WriteUTF8ResourceString call then cuts its (offset, length) slice out of it, so all the
        ''' static markup on this page depends on this one value.
        ''' </summary>
        Private Shared __stringResource As Object

        ''' <summary>
        ''' Holds the wrapped form of the two paths built in the constructor. It is filled once and
        ''' then passed to AddWrappedFileDependencies by each page instance during
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            ' The base page constructor runs first, so whatever it sets up exists before the
            ' virtual path, the shared resource and the timeout are touched below.
            MyBase.New()
            ' The virtual path is set on every instance, unlike the shared fields below.
            Me.AppRelativeVirtualPath = "~/EMR/MedicineMap.aspx"
            ' The first instance reads the resource text and file dependencies into shared fields.
            ' Later requests in the same application domain reuse them instead of reading again.
            If Not emr_medicinemap_aspx.__initialized Then
                ' ReadStringResource is called on this instance, but its result goes into a shared
                ' field. The text read by the first instance therefore serves every later instance
                ' that finds __initialized already True.
                emr_medicinemap_aspx.__stringResource = Me.ReadStringResource()
                ' dependencies(1) gives an upper bound of 1, so the array holds exactly the two
                ' paths below.
                Dim dependencies(1) As String
                ' The markup file comes first and its code file second. AddWrappedFileDependencies
                ' in FrameworkInitialize uses both entries.
                dependencies(0) = "~/EMR/MedicineMap.aspx"
                dependencies(1) = "~/EMR/MedicineMap.aspx.vb"
                ' GetWrappedFileDependencies converts the local path array into the form
                ' AddWrappedFileDependencies accepts. Only the converted value is kept, in the
                ' shared field; the array itself goes out of scope here.
                emr_medicinemap_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                ' Set last, so the flag becomes True only once both shared fields above hold their
                ' values.
                emr_medicinemap_aspx.__initialized = True
            End If
            ' ScriptTimeout is in seconds, so 30000000 s is about 347 days (30000000 / 86400).
            ' ASP.NET applies it only when the application is not running in debug mode.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' With this False, handlers such as Page_Load are not wired by name. The code-behind has
        ''' to attach page events itself with Handles or AddHandler.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            ' A page can hold only one ScriptManager, and this one is created on each request.
            ' Adding a second anywhere under this page would raise an exception when the page
            ' loads.
            Dim manager As New ScriptManager()
            ' Storing the control in the field lets the code-behind reach it as ScriptManager1.
            Me.ScriptManager1 = manager
            ' The ID is set after the field assignment, but the field already refers to this
            ' object, so the code-behind sees the same control either way.
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control2(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The template holds only this fixed markup, with no bound values. The notice text and
            ' the 40px top offset therefore stay the same for every request, and changing the
            ' wording means editing this string.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                Working...Please Wait...</div>" & vbCrLf & "        "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            ' Kept in the updateProgress1 field so the code-behind can reach it without a lookup.
            ' The template builder below is only stored here; the template content is created
            ' later, inside this control.
            Dim progress As New UpdateProgress()
            Me.updateProgress1 = progress
            ' With no AssociatedUpdatePanelID, the notice shows for any asynchronous postback on
            ' the page, after the default 500 ms DisplayAfter delay.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control2))
            ' The ID also names this control's element in the rendered page, so client script and
            ' styles that refer to updateProgress1 depend on it.
            progress.ID = "updateProgress1"
            Return progress
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdndataExist() As HtmlInputHidden
            ' Kept in the hdndataExist field. This file assigns no Value, so any value it carries
            ' comes from other page code or from what the browser posts back.
            Dim hidden As New HtmlInputHidden()
            Me.hdndataExist = hidden
            ' TemplateControl is set to the page here. Among the page-level hidden fields built in
            ' this file, hdnMode, hdnMDelete, hdnModePro and hdnProDelete leave it unset.
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdndataExist"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblTitle1() As HtmlGenericControl
            ' A server-side label element whose only child is whitespace. It renders as an empty
            ' label unless other page code fills it. Because it sits inside the update panel, it
            ' is rendered again on each asynchronous postback.
            Dim label As New HtmlGenericControl("label")
            Me.lblTitle1 = label
            label.ID = "lblTitle1"
            ' Bold weight with the inherited font size, so the title follows the size of the
            ' surrounding text rather than the label default.
            CType(label, IAttributeAccessor).SetAttribute("style", "font-weight: 600; font-size: inherit;")
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return label
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnMode() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' Kept in hdnMode for the code-behind. No value is assigned in this file, so after a
            ' postback it holds whatever the browser posted, and the update panel renders that
            ' value again.
            Me.hdnMode = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnMode"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnMDelete() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' The medicine table's delete field, placed next to hdnMode just before the medicine
            ' repeater. hdnProDelete plays the same role beside the procedure repeater.
            Me.hdnMDelete = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnMDelete"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The header is entirely static. It is the first slice of the shared resource, 1870
            ' characters from offset 0, so it contains no server controls and nothing that binds.
            ' The repeater creates it once per DataBind call, before the first item.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1870, True))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As DataBoundLiteralControl
            ' Two static strings and one bound slot render as static 0, then the bound value, then
            ' static 1.
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' Static string 0 opens the row and its 2% serial cell. The bound serial number
            ' follows straight after it, then static string 1 adds the whitespace before the
            ' hidden ItemSlno input that comes next in the item template.
            literal.SetStaticString(0, vbCrLf & "                                                    <tr class=""TableData"" style=""height: 30px;"">" & vbCrLf & "                                                        <td style=""width: 2%"">" & vbCrLf & "                                                            ")
            literal.SetStaticString(1, vbCrLf & "                                                            ")
            ' DataBinding on this literal fires while its RepeaterItem is being data bound, which
            ' is the only time Container.DataItem holds the row. On a postback where items are
            ' rebuilt from view state without DataBind, this handler does not run.
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control6
            Return literal
        End Function

        Public Sub __DataBind__control6(ByVal sender As Object, ByVal e As EventArgs)
            ' The sender is cast back to the literal's own type, so this handler works only when
            ' attached to a DataBoundLiteralControl, as __BuildControl__control6 attaches it.
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer is the RepeaterItem only while this control sits in a repeater item
            ' template. Placed anywhere else, the CType throws.
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' DataItem is reached by column name, so every row of the bound source needs a Slno
            ' column, and a missing name fails at bind time. Convert.ToString turns DBNull into an
            ' empty string and formats numbers with the current culture.
            target.SetDataBoundString(0, Global.System.Convert.ToString(Container.DataItem("Slno"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Each repeater item gets its own copy of this input under the same ID. Code that
            ' reads it back after a postback has to look it up within each RepeaterItem rather
            ' than on the page.
            hidden.ID = "hidItemSlno"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control7
            Return hidden
        End Function

        Public Sub __DataBinding__control7(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            ' The same BindingContainer cast as the literal handlers. This input must stay inside
            ' the item template for the cast to hold.
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The row's ItemSlno, which its Edit and Delete buttons carry, is written into a
            ' hidden input so it posts back with the form. The serial shown beside it does not.
            target.Value = Global.System.Convert.ToString(Container.DataItem("ItemSlno"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' Static string 0 closes the serial cell and opens the first 40% cell. The bound
            ' generic name sits between it and static string 1.
            literal.SetStaticString(0, vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style='width: 40%' align=""left"">" & vbCrLf & "                                                            ")
            literal.SetStaticString(1, vbCrLf & "                                                            ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control8
            Return literal
        End Function

        Public Sub __DataBind__control8(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' DataItem is typed Object, so the ("GenericName") call is resolved late at run time.
            ' It works for rows that expose a default string-keyed indexer, such as DataRowView
            ' from a DataTable or DataView. Other row types fail only when the first item binds.
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The generic name is shown as text here and also kept in hidFootGeneric, because only
            ' the hidden input posts back.
            target.SetDataBoundString(0, Global.System.Convert.ToString(Container.DataItem("GenericName"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' A hidden input named hidFootGeneric lives in every item row. The footer template has
            ' its own, differently named fields, txtGeneric and txtFootGenericCode.
            hidden.ID = "hidFootGeneric"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control9
            Return hidden
        End Function

        Public Sub __DataBinding__control9(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Bound to the same GenericName column as the visible literal, so the text shown and
            ' the value posted match as of the last DataBind.
            target.Value = Global.System.Convert.ToString(Container.DataItem("GenericName"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Sits in the same 40% cell as the generic name, after a whitespace literal. The cell
            ' therefore carries three things: visible name, posted name and posted code.
            hidden.ID = "hidGenericCode"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control10
            Return hidden
        End Function

        Public Sub __DataBinding__control10(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The code travels in a hidden input next to the visible name, so a posted row keeps
            ' both name and code.
            target.Value = Global.System.Convert.ToString(Container.DataItem("GenericCode"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control11() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' The same markup as the generic literal's static string 0. It closes the generic cell
            ' and opens the second 40% cell, this time for the medicine name.
            literal.SetStaticString(0, vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style='width: 40%' align=""left"">" & vbCrLf & "                                                            ")
            literal.SetStaticString(1, vbCrLf & "                                                            ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control11
            Return literal
        End Function

        Public Sub __DataBind__control11(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' MedicineName is the third column this row reads, after Slno and GenericName.
            ' ItemSlno, GenericCode and ItemCode are read by the hidden inputs and buttons.
            target.SetDataBoundString(0, Global.System.Convert.ToString(Container.DataItem("MedicineName"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control12() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Holds the same MedicineName value as the visible text, for the same reason
            ' hidFootGeneric mirrors the generic name.
            hidden.ID = "hidFootItem"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control12
            Return hidden
        End Function

        Public Sub __DataBinding__control12(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(Container.DataItem("MedicineName"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control13() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' The medicine-side twin of hidGenericCode. Each item row posts four hidden values
            ' besides its serial: generic name and code, and medicine name and code.
            hidden.ID = "hidItemCode"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control13
            Return hidden
        End Function

        Public Sub __DataBinding__control13(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' ItemCode pairs with MedicineName the way GenericCode pairs with GenericName. A data
            ' row missing either column stops binding at that item.
            target.Value = Global.System.Convert.ToString(Container.DataItem("ItemCode"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As ImageButton
            Dim button As New ImageButton()
            button.TemplateControl = Me
            ' ApplyStyleSheetSkin applies any matching skin from the page's StyleSheetTheme. It is
            ' called before CssClass, ImageUrl and the other properties are assigned, so those
            ' later assignments override whatever the skin set.
            button.ApplyStyleSheetSkin(Me)
            ' The same ID appears in every item. It stays unique because each RepeaterItem is a
            ' naming container, which also prefixes the client ID.
            button.ID = "imgEdit"
            CType(button, IAttributeAccessor).SetAttribute("Style", "text-align: center; padding: 0px")
            button.CssClass = "NewButton"
            ' The relative URL is resolved against the page's folder, ~/EMR, so the image is
            ' looked up at ~/Img/Edit.png. Moving the page to another folder depth changes where
            ' it points.
            button.ImageUrl = "../Img/Edit.png"
            button.ToolTip = "Edit Row"
            ' Whatever handles ItemCommand matches this command name as a string, so renaming it
            ' here breaks that match.
            button.CommandName = "EditRow"
            ' CommandArgument is not set here because no data item exists while the template is
            ' being built. The DataBinding handler fills it once the item's row is available.
            AddHandler button.DataBinding, AddressOf Me.__DataBinding__control14
            Return button
        End Function

        Public Sub __DataBinding__control14(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' CommandArgument comes from ItemSlno, a different column from the Slno shown in the
            ' row, so the source has to carry both. A click raises the repeater's ItemCommand with
            ' CommandName EditRow and this argument.
            target.CommandArgument = Global.System.Convert.ToString(Container.DataItem("ItemSlno"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As ImageButton
            Dim button As New ImageButton()
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            ' Each item's naming container also holds imgEdit, so the two button IDs must differ
            ' within the template even though each one repeats across items.
            button.ID = "imgDelete"
            CType(button, IAttributeAccessor).SetAttribute("Style", "text-align: center; padding: 0px")
            button.CssClass = "NewButton"
            button.ImageUrl = "../Img/boxclose.png"
            button.ToolTip = "Delete Row"
            ' Like EditRow, this string is matched by name wherever ItemCommand is handled, so
            ' both must change together.
            button.CommandName = "DeleteRow"
            AddHandler button.DataBinding, AddressOf Me.__DataBinding__control15
            Return button
        End Function

        Public Sub __DataBinding__control15(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' Delete carries the same ItemSlno argument as Edit, so the two buttons are told apart
            ' only by CommandName.
            target.CommandArgument = Global.System.Convert.ToString(Container.DataItem("ItemSlno"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control5(ByVal __ctrl As Control)
            ' Fills the RepeaterItem passed in as __ctrl with one row's controls. The repeater
            ' calls it once per data item, so each row gets fresh controls carrying the same IDs,
            ' kept apart by the item's naming container.
            Dim slnoLiteral As DataBoundLiteralControl = Me.__BuildControl__control6()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(slnoLiteral)
            Dim itemSlno As HtmlInputHidden = Me.__BuildControl__control7()
            ' The order of these calls is the rendered order of the row: serial, generic,
            ' medicine, edit and delete cells.
            parser.AddParsedSubObject(itemSlno)
            Dim genericLiteral As DataBoundLiteralControl = Me.__BuildControl__control8()
            parser.AddParsedSubObject(genericLiteral)
            Dim footGeneric As HtmlInputHidden = Me.__BuildControl__control9()
            parser.AddParsedSubObject(footGeneric)
            ' Whitespace between the posted generic name and the generic code input, both in the
            ' same cell. It adds no layout and only keeps the rendered markup indented.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim genericCode As HtmlInputHidden = Me.__BuildControl__control10()
            parser.AddParsedSubObject(genericCode)
            Dim medicineLiteral As DataBoundLiteralControl = Me.__BuildControl__control11()
            parser.AddParsedSubObject(medicineLiteral)
            Dim footItem As HtmlInputHidden = Me.__BuildControl__control12()
            parser.AddParsedSubObject(footItem)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim itemCode As HtmlInputHidden = Me.__BuildControl__control13()
            parser.AddParsedSubObject(itemCode)
            ' Closes the medicine name cell and opens the Edit cell. The Edit and Delete cells are
            ' each 9% wide and centred with both an inline style and the align attribute.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style=""width: 9%; text-align: center;"" align=""center"">" & vbCrLf & "                                                            "))
            Dim editButton As ImageButton = Me.__BuildControl__control14()
            parser.AddParsedSubObject(editButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style=""width: 9%; text-align: center;"" align=""center"">" & vbCrLf & "                                                            "))
            Dim deleteButton As ImageButton = Me.__BuildControl__control15()
            parser.AddParsedSubObject(deleteButton)
            ' Closes the Delete cell and the row. What follows in the rendered output is the next
            ' item's row or, after the last item, the footer's row.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </td>" & vbCrLf & "                                                    </tr>" & vbCrLf & "                                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' The footer hidden fields have no binding and stay empty unless set by other page
            ' code or by the browser.
            hidden.ID = "hidFootItemSlno"
            ' Built without a TemplateControl or DataBinding handler, unlike the item-row inputs,
            ' because nothing in the footer is bound.
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' The footer's first cell repeats the 2% width of the serial column in item rows, so
            ' the add row's inputs sit under the matching item columns.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 2%")
            Dim parser As IParserAccessor = cell
            ' The non-breaking space keeps the serial column from collapsing in the footer, which
            ' has no serial number.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            &nbsp;" & vbCrLf & "                                                            "))
            Dim hidden As HtmlInputHidden = Me.__BuildControl__control20()
            parser.AddParsedSubObject(hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As HtmlInputText
            ' The footer's generic entry box. Nothing binds it or sets its value here, so what
            ' posts back is whatever the user typed or client script placed in it.
            Dim text As New HtmlInputText()
            CType(text, IAttributeAccessor).SetAttribute("type", "text")
            text.Name = "txtGeneric"
            CType(text, IAttributeAccessor).SetAttribute("placeholder", "Generic")
            text.ID = "txtGeneric"
            ' Turning off browser autocomplete keeps the browser's own suggestion list from
            ' covering the field. Spellcheck is off because the names typed here are not ordinary
            ' words.
            CType(text, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(text, IAttributeAccessor).SetAttribute("spellcheck", "false")
            ' MaxLength only adds a maxlength attribute for the browser. Posted values are not cut
            ' to 100 characters on the server.
            text.MaxLength = 100
            ' The Generic, Medicine and Procedure boxes share this class list. The data attribute
            ' is what tells them apart on the client.
            CType(text, IAttributeAccessor).SetAttribute("class", "Mandatory OptSelect CallDictionary")
            CType(text, IAttributeAccessor).SetAttribute("data", "Generic")
            Return text
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Sits beside txtGeneric in the same cell. The visible box carries the typed name and
            ' this field the code, mirroring hidFootGeneric and hidGenericCode in the item rows.
            hidden.ID = "txtFootGenericCode"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' Medicine columns add up to 2 + 40 + 40 + 9 + 9 = 100%. Item rows use the same
            ' widths, so the footer lines up with them.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 40%")
            ' Align renders the align attribute alongside the inline width, matching the
            ' align="left" written into the item rows' markup for the same column.
            cell.Align = "left"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim text As HtmlInputText = Me.__BuildControl__control22()
            parser.AddParsedSubObject(text)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim hidden As HtmlInputHidden = Me.__BuildControl__control23()
            parser.AddParsedSubObject(hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlInputText
            Dim text As New HtmlInputText()
            CType(text, IAttributeAccessor).SetAttribute("type", "text")
            ' The medicine entry box has the same settings as txtGeneric, apart from its ID,
            ' placeholder and data value.
            text.Name = "txtMedicine"
            CType(text, IAttributeAccessor).SetAttribute("placeholder", "Medicine")
            CType(text, IAttributeAccessor).SetAttribute("spellcheck", "false")
            CType(text, IAttributeAccessor).SetAttribute("autocomplete", "off")
            text.ID = "txtMedicine"
            text.MaxLength = 100
            CType(text, IAttributeAccessor).SetAttribute("class", "Mandatory OptSelect CallDictionary")
            ' Medicine is the value that tells this box apart from the Generic and Procedure
            ' boxes, which carry the same class list.
            CType(text, IAttributeAccessor).SetAttribute("data", "Medicine")
            Return text
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' The medicine-side partner of txtFootGenericCode, mirroring hidItemCode in the item
            ' rows.
            hidden.ID = "txtFootItemCode"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' The second 40% footer cell, lying under the medicine column of the item rows.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 40%")
            cell.Align = "left"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim text As HtmlInputText = Me.__BuildControl__control25()
            parser.AddParsedSubObject(text)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim hidden As HtmlInputHidden = Me.__BuildControl__control26()
            parser.AddParsedSubObject(hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As ImageButton
            Dim button As New ImageButton()
            ' As with the item buttons, the skin is applied before ImageUrl, CommandName and the
            ' rest are set, so those values take precedence over a skin.
            button.ApplyStyleSheetSkin(Me)
            button.ImageUrl = "../Img/OK.png"
            CType(button, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            ' The add button sits in the footer, so its ItemCommand carries CommandName AddRow and
            ' no CommandArgument. The new row's values have to come from the footer inputs.
            button.CommandName = "AddRow"
            button.CssClass = "NewButton"
            ' The ID imgAdd is reused by the procedure footer's button. Each stays unique because
            ' it sits in its own repeater's footer item.
            button.ID = "imgAdd"
            button.ToolTip = "Add Item"
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' The add cell takes the Edit column's 9% slot, so the add button lines up under the
            ' item rows' Edit buttons.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 9%; text-align: center;")
            cell.Align = "center"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim button As ImageButton = Me.__BuildControl__control28()
            parser.AddParsedSubObject(button)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 9%; text-align: center;")
            cell.Align = "center"
            Dim parser As IParserAccessor = cell
            ' This footer cell's content is a 315-character slice. The procedure table's matching
            ' cell, at offset 3777, has the same length.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1870, 315, True))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control18(ByVal __ctrl As HtmlTableCellCollection)
            Dim slnoCell As HtmlTableCell = Me.__BuildControl__control19()
            __ctrl.Add(slnoCell)
            Dim genericCell As HtmlTableCell = Me.__BuildControl__control21()
            __ctrl.Add(genericCell)
            Dim medicineCell As HtmlTableCell = Me.__BuildControl__control24()
            __ctrl.Add(medicineCell)
            Dim addCell As HtmlTableCell = Me.__BuildControl__control27()
            __ctrl.Add(addCell)
            Dim lastCell As HtmlTableCell = Me.__BuildControl__control29()
            __ctrl.Add(lastCell)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As HtmlTableRow
            Dim row As New HtmlTableRow()
            ' TemplateControl is set on the row but not on the cells or inputs inside it.
            row.TemplateControl = Me
            CType(row, IAttributeAccessor).SetAttribute("class", "TableData")
            ' Both repeaters use ftr1, imgAdd and the other footer IDs. They do not clash because
            ' each footer item is its own naming container.
            row.ID = "ftr1"
            ' The cells go in through row.Cells in the order __BuildControl__control18 adds them,
            ' and that is the order they render in.
            Me.__BuildControl__control18(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control16(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            ' The footer item holds whitespace, this one server-side row, and then the closing
            ' literal.
            Dim row As HtmlTableRow = Me.__BuildControl__control17()
            parser.AddParsedSubObject(row)
            ' The footer closes the table, but its opening markup comes from the header resource
            ' slice. Header and footer templates therefore have to change together.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </table>" & vbCrLf & "                                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrptItemSelection() As Repeater
            Dim rpt As New Repeater()
            ' Kept in rptItemSelection so page code can bind it and handle its ItemCommand. The
            ' EditRow, DeleteRow and AddRow buttons in its templates all reach page code through
            ' that one event, told apart by CommandName.
            Me.rptItemSelection = rpt
            rpt.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control4))
            ' The item template is called once per row of whatever source the repeater is bound
            ' to. That source must carry Slno, ItemSlno, GenericName, GenericCode, MedicineName
            ' and ItemCode.
            rpt.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control5))
            ' Header, item and footer templates are instantiated when the repeater is data bound.
            ' A bound source with no rows still gets the header and footer, so the add row is
            ' there for an empty list. Before the first DataBind none of them exist, and neither
            ' do the footer inputs.
            rpt.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control16))
            rpt.ID = "rptItemSelection"
            Return rpt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControllblTitle2() As HtmlGenericControl
            Dim label As New HtmlGenericControl("label")
            ' The second title label heads the procedure table, just as lblTitle1 heads the
            ' medicine table. Like lblTitle1, it holds only whitespace here.
            Me.lblTitle2 = label
            label.ID = "lblTitle2"
            CType(label, IAttributeAccessor).SetAttribute("style", "font-weight: 600; font-size: inherit;")
            Dim parser As IParserAccessor = label
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return label
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnModePro() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' The procedure table's counterpart of hdnMode, placed in the same spot relative to
            ' its repeater.
            Me.hdnModePro = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnModePro"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnProDelete() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' The procedure table's counterpart of hdnMDelete. It sits just before
            ' rptItemProSelection.
            Me.hdnProDelete = hidden
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnProDelete"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control30(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' The procedure header slice starts at 2185, which is 0 + 1870 + 315: after the
            ' medicine header and the medicine footer's last cell. It runs for 1592 characters.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2185, 1592, True))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control32() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' The same row opening as the medicine item row: a 30px TableData row and a 2% serial
            ' cell.
            literal.SetStaticString(0, vbCrLf & "                                                    <tr class=""TableData"" style=""height: 30px;"">" & vbCrLf & "                                                        <td style=""width: 2%"">" & vbCrLf & "                                                            ")
            literal.SetStaticString(1, vbCrLf & "                                                            ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control32
            Return literal
        End Function

        Public Sub __DataBind__control32(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' The procedure data source also needs a Slno column, or binding stops at the first
            ' procedure item.
            target.SetDataBoundString(0, Global.System.Convert.ToString(Container.DataItem("Slno"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control33() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Its value comes from the ItemSlno column, the same column name the medicine rows
            ' use, not from a column of its own.
            hidden.ID = "hidProcedureSlno"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control33
            Return hidden
        End Function

        Public Sub __DataBinding__control33(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(Container.DataItem("ItemSlno"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control34() As DataBoundLiteralControl
            Dim literal As New DataBoundLiteralControl(2, 1)
            literal.TemplateControl = Me
            ' A single 80% cell holds the procedure name where the medicine row has two 40% cells.
            literal.SetStaticString(0, vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style='width: 80%' align=""left"">" & vbCrLf & "                                                            ")
            literal.SetStaticString(1, vbCrLf & "                                                            ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control34
            Return literal
        End Function

        Public Sub __DataBind__control34(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.SetDataBoundString(0, Global.System.Convert.ToString(Container.DataItem("ProcedureName"), Global.System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control35() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Carries the same ProcedureName as the visible text, since only the hidden input is
            ' posted back.
            hidden.ID = "hidFootProcedure"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control35
            Return hidden
        End Function

        Public Sub __DataBinding__control35(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.Value = Global.System.Convert.ToString(Container.DataItem("ProcedureName"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control36() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Sits after a whitespace literal in the procedure cell, giving each procedure row
            ' both its name and its code as posted values.
            hidden.ID = "hidProcedureCode"
            AddHandler hidden.DataBinding, AddressOf Me.__DataBinding__control36
            Return hidden
        End Function

        Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' ProcedureCode is the procedure counterpart of GenericCode and ItemCode.
            target.Value = Global.System.Convert.ToString(Container.DataItem("ProcedureCode"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control37() As ImageButton
            Dim button As New ImageButton()
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            ' The ID imgEdit repeats the medicine row's button ID. There is no clash, because this
            ' button lives in a different repeater and its own item container.
            button.ID = "imgEdit"
            ' This inline style has no text-align. The centring comes from the surrounding cell's
            ' align="center" in the item template markup.
            CType(button, IAttributeAccessor).SetAttribute("Style", "padding: 0px")
            button.CssClass = "NewButton"
            button.ImageUrl = "../Img/Edit.png"
            button.ToolTip = "Edit Row"
            button.CommandName = "EditRow"
            AddHandler button.DataBinding, AddressOf Me.__DataBinding__control37
            Return button
        End Function

        Public Sub __DataBinding__control37(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            ' This procedure list also reads ItemSlno for its buttons. Its data source needs that
            ' column as well as Slno, ProcedureName and ProcedureCode.
            target.CommandArgument = Global.System.Convert.ToString(Container.DataItem("ItemSlno"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control38() As ImageButton
            Dim button As New ImageButton()
            button.TemplateControl = Me
            button.ApplyStyleSheetSkin(Me)
            button.ID = "imgDelete"
            CType(button, IAttributeAccessor).SetAttribute("Style", "padding: 0px")
            button.CssClass = "NewButton"
            button.ImageUrl = "../Img/boxclose.png"
            button.ToolTip = "Delete Row"
            button.CommandName = "DeleteRow"
            AddHandler button.DataBinding, AddressOf Me.__DataBinding__control38
            Return button
        End Function

        Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As EventArgs)
            Dim target As ImageButton = CType(sender, ImageButton)
            Dim Container As RepeaterItem = CType(target.BindingContainer, RepeaterItem)
            target.CommandArgument = Global.System.Convert.ToString(Container.DataItem("ItemSlno"), Global.System.Globalization.CultureInfo.CurrentCulture)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control31(ByVal __ctrl As Control)
            ' The same build pattern as the medicine item template, with one text cell instead of
            ' two: serial, procedure, edit, delete.
            Dim slnoLiteral As DataBoundLiteralControl = Me.__BuildControl__control32()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(slnoLiteral)
            Dim procedureSlno As HtmlInputHidden = Me.__BuildControl__control33()
            parser.AddParsedSubObject(procedureSlno)
            Dim procedureLiteral As DataBoundLiteralControl = Me.__BuildControl__control34()
            parser.AddParsedSubObject(procedureLiteral)
            Dim footProcedure As HtmlInputHidden = Me.__BuildControl__control35()
            parser.AddParsedSubObject(footProcedure)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim procedureCode As HtmlInputHidden = Me.__BuildControl__control36()
            parser.AddParsedSubObject(procedureCode)
            ' Procedure rows set width and align as attributes in single quotes, while medicine
            ' rows use an inline text-align as well. Both put the button in the middle of a 9%
            ' cell.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style='width: 9%' align=""center"">" & vbCrLf & "                                                            "))
            Dim editButton As ImageButton = Me.__BuildControl__control37()
            parser.AddParsedSubObject(editButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </td>" & vbCrLf & "                                                        <td style='width: 9%' align=""center"">" & vbCrLf & "                                                            "))
            Dim deleteButton As ImageButton = Me.__BuildControl__control38()
            parser.AddParsedSubObject(deleteButton)
            ' Closes the Delete cell and the row, ending one procedure item.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        </td>" & vbCrLf & "                                                    </tr>" & vbCrLf & "                                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control43() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' The procedure footer's counterpart of hidFootItemSlno, sitting beside the
            ' non-breaking space in the 2% cell.
            hidden.ID = "hidFootProcedureSlno"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control42() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' The same 2% width as the procedure rows' serial cell, so the footer lines up with
            ' the items above it.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 2%")
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            &nbsp;" & vbCrLf & "                                                            "))
            Dim hidden As HtmlInputHidden = Me.__BuildControl__control43()
            parser.AddParsedSubObject(hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control45() As HtmlInputText
            Dim text As New HtmlInputText()
            CType(text, IAttributeAccessor).SetAttribute("type", "text")
            text.Name = "txtProcedure"
            ' The placeholder is a search prompt, where the medicine footer uses the single words
            ' Generic and Medicine.
            CType(text, IAttributeAccessor).SetAttribute("placeholder", "Search Procedure Name...")
            text.ID = "txtProcedure"
            CType(text, IAttributeAccessor).SetAttribute("autocomplete", "off")
            CType(text, IAttributeAccessor).SetAttribute("spellcheck", "false")
            ' The input takes 70% of a cell that is itself 80% of the table.
            CType(text, IAttributeAccessor).SetAttribute("style", "width: 70%;")
            text.MaxLength = 100
            CType(text, IAttributeAccessor).SetAttribute("class", "Mandatory OptSelect CallDictionary")
            ' Procedure marks this box for client code among the boxes that share the Mandatory
            ' OptSelect CallDictionary classes.
            CType(text, IAttributeAccessor).SetAttribute("data", "Procedure")
            Return text
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control46() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            ' Sits beside txtProcedure in the same cell, as the procedure counterpart of
            ' txtFootGenericCode and txtFootItemCode.
            hidden.ID = "txtFootProcedureCode"
            Return hidden
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control44() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' Procedure columns add up to 2 + 80 + 9 + 9 = 100%. One text column replaces the two
            ' 40% columns of the medicine table.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 80%")
            cell.Align = "left"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim text As HtmlInputText = Me.__BuildControl__control45()
            parser.AddParsedSubObject(text)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim hidden As HtmlInputHidden = Me.__BuildControl__control46()
            parser.AddParsedSubObject(hidden)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control48() As ImageButton
            Dim button As New ImageButton()
            button.ApplyStyleSheetSkin(Me)
            ' The footer add buttons in both tables use the same image, style, class and tooltip.
            button.ImageUrl = "../Img/OK.png"
            CType(button, IAttributeAccessor).SetAttribute("Style", "padding: 2px")
            ' Same command name as the medicine footer's add button. The two are told apart only
            ' by which repeater raises ItemCommand.
            button.CommandName = "AddRow"
            button.CssClass = "NewButton"
            button.ID = "imgAdd"
            button.ToolTip = "Add Item"
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control47() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            ' The add cell takes the procedure Edit column's 9% slot.
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 9%; text-align: center;")
            cell.Align = "center"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
            Dim button As ImageButton = Me.__BuildControl__control48()
            parser.AddParsedSubObject(button)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                        "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control49() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 9%; text-align: center;")
            cell.Align = "center"
            Dim parser As IParserAccessor = cell
            ' Offset 3777 is 2185 + 1592, directly after the procedure header slice.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3777, 315, True))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control41(ByVal __ctrl As HtmlTableCellCollection)
            ' Four cells here against the medicine footer's five, matching the procedure row's 2,
            ' 80, 9 and 9 percent columns.
            Dim slnoCell As HtmlTableCell = Me.__BuildControl__control42()
            __ctrl.Add(slnoCell)
            Dim procedureCell As HtmlTableCell = Me.__BuildControl__control44()
            __ctrl.Add(procedureCell)
            Dim addCell As HtmlTableCell = Me.__BuildControl__control47()
            __ctrl.Add(addCell)
            Dim lastCell As HtmlTableCell = Me.__BuildControl__control49()
            __ctrl.Add(lastCell)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control40() As HtmlTableRow
            Dim row As New HtmlTableRow()
            row.TemplateControl = Me
            CType(row, IAttributeAccessor).SetAttribute("class", "TableData")
            ' TemplateControl and class match the medicine footer row.
            row.ID = "ftr1"
            Me.__BuildControl__control41(row.Cells)
            Return row
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control39(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    "))
            Dim row As HtmlTableRow = Me.__BuildControl__control40()
            parser.AddParsedSubObject(row)
            ' Closes the procedure table that the 2185/1592 header slice opens.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                    </table>" & vbCrLf & "                                                "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlrptItemProSelection() As Repeater
            Dim rpt As New Repeater()
            ' Kept in rptItemProSelection for page code. Its EditRow, DeleteRow and AddRow
            ' commands arrive through this repeater's ItemCommand, not the medicine repeater's.
            Me.rptItemProSelection = rpt
            rpt.HeaderTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control30))
            ' Each procedure row reads Slno, ItemSlno, ProcedureName and ProcedureCode from its
            ' data item.
            rpt.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control31))
            rpt.FooterTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control39))
            rpt.ID = "rptItemProSelection"
            Return rpt
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControldivAdd() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            ' Kept in divAdd. It holds both tables with their titles, hidden mode fields and
            ' repeaters, in that order.
            Me.divAdd = div
            div.ID = "divAdd"
            CType(div, IAttributeAccessor).SetAttribute("style", "height: 100%;")
            Dim parser As IParserAccessor = div
            ' Offset 4092 is 3777 + 315, following the procedure footer's last cell. This
            ' 538-character slice comes before the first title.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4092, 538, True))
            Dim title1 As HtmlGenericControl = Me.__BuildControllblTitle1()
            parser.AddParsedSubObject(title1)
            ' Offset 4630 is 4092 + 538. The slice sits between lblTitle1 and hdnMode.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4630, 469, True))
            Dim mode As HtmlInputHidden = Me.__BuildControlhdnMode()
            parser.AddParsedSubObject(mode)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim medicineDelete As HtmlInputHidden = Me.__BuildControlhdnMDelete()
            parser.AddParsedSubObject(medicineDelete)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            ' The medicine repeater goes in after hdnMode and hdnMDelete, so those fields render
            ' just above the medicine table.
            Dim itemRepeater As Repeater = Me.__BuildControlrptItemSelection()
            parser.AddParsedSubObject(itemRepeater)
            ' Offset 5099 is 4630 + 469, the static markup between the medicine repeater and
            ' lblTitle2.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5099, 743, True))
            Dim title2 As HtmlGenericControl = Me.__BuildControllblTitle2()
            parser.AddParsedSubObject(title2)
            ' Offset 5842 is 5099 + 743, between lblTitle2 and hdnModePro.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5842, 456, True))
            Dim modePro As HtmlInputHidden = Me.__BuildControlhdnModePro()
            parser.AddParsedSubObject(modePro)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Dim procedureDelete As HtmlInputHidden = Me.__BuildControlhdnProDelete()
            parser.AddParsedSubObject(procedureDelete)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            ' The procedure repeater is the last server control in divAdd. Only the closing
            ' literal follows it.
            Dim procedureRepeater As Repeater = Me.__BuildControlrptItemProSelection()
            parser.AddParsedSubObject(procedureRepeater)
            ' This closes the cell, row, table and the two divs opened by resource slices earlier
            ' in this div.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        </td>" & vbCrLf & "                                    </tr>" & vbCrLf & "                                </table>" & vbCrLf & "                            </div>" & vbCrLf & "                        </div>" & vbCrLf & "                    "))
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlMedTable() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            ' Kept in the MedTable field. Its only server child is divAdd, wrapped in whitespace
            ' literals.
            Me.MedTable = div
            div.TemplateControl = Me
            div.ID = "MedTable"
            ' LGBorder class with 4px padding and a 97.5% height, which leaves room inside its
            ' parent for the padding.
            CType(div, IAttributeAccessor).SetAttribute("class", "LGBorder")
            ' The line break inside the style value is plain whitespace to CSS.
            CType(div, IAttributeAccessor).SetAttribute("style", "padding: 4px;" & vbCrLf & "                    color: #000; height: 97.5%")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            Dim addDiv As HtmlGenericControl = Me.__BuildControldivAdd()
            parser.AddParsedSubObject(addDiv)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return div
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdSave() As HtmlButton
            Dim button As New HtmlButton()
            ' Kept in cmdSave for the code-behind. This file attaches no click handler, so any
            ' server-side save runs from code elsewhere in the page class.
            Me.cmdSave = button
            button.TemplateControl = Me
            button.ID = "cmdSave"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(button, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;")
            Dim parser As IParserAccessor = button
            ' The button's text is a literal child. The Alt+S wording is part of the label only;
            ' this file sets no accesskey attribute.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    Save [Alt+S]"))
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlcmdCancel() As HtmlButton
            Dim button As New HtmlButton()
            ' Kept in cmdCancel. It has the same class and size as cmdSave, so the two buttons
            ' render the same width side by side.
            Me.cmdCancel = button
            button.TemplateControl = Me
            button.ID = "cmdCancel"
            CType(button, IAttributeAccessor).SetAttribute("class", "NewButton")
            CType(button, IAttributeAccessor).SetAttribute("style", "height: 30px; width: 110px;")
            Dim parser As IParserAccessor = button
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    Close [Alt+O]"))
            Return button
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control3(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            ' Offset 6298 is 5842 + 456, the first content of the update panel, ahead of
            ' hdndataExist.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6298, 323, True))
            ' hdndataExist sits inside the update panel but outside MedTable, so it is rendered
            ' again with every asynchronous postback.
            Dim dataExist As HtmlInputHidden = Me.__BuildControlhdndataExist()
            parser.AddParsedSubObject(dataExist)
            ' SummaryDiv opens here and is closed by the literal after the Close button.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""SummaryDiv"" style=""width: 100%; padding: 5px !important; margin-top: 0px;" & vbCrLf & "                box-sizing: border-box;"">" & vbCrLf & "                "))
            Dim table As HtmlGenericControl = Me.__BuildControlMedTable()
            parser.AddParsedSubObject(table)
            ' Offset 6621 is 6298 + 323. The 294-character slice sits between MedTable and the
            ' Save button, ending at 6915, where the render method's first slice begins.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6621, 294, True))
            Dim saveButton As HtmlButton = Me.__BuildControlcmdSave()
            parser.AddParsedSubObject(saveButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Dim cancelButton As HtmlButton = Me.__BuildControlcmdCancel()
            parser.AddParsedSubObject(cancelButton)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "        "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlUpdatePanel1() As UpdatePanel
            Dim panel As New UpdatePanel()
            ' Kept in UpdatePanel1. With the UpdatePanel defaults, any postback control inside its
            ' template, such as the repeater image buttons, posts back asynchronously and the
            ' whole template is refreshed.
            Me.UpdatePanel1 = panel
            ' Everything in this template is re-rendered on an asynchronous postback, including
            ' the hidden mode fields and both repeaters.
            panel.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control3))
            ' The ID is what the client-side partial rendering uses to find this panel's content
            ' in the page.
            panel.ID = "UpdatePanel1"
            Return panel
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlDocMedFavForm() As HtmlForm
            Dim form As New HtmlForm()
            ' Kept in DocMedFavForm. It becomes the page's one child in __BuildControlTree, which
            ' the render method relies on.
            Me.DocMedFavForm = form
            form.ID = "DocMedFavForm"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The ScriptManager is added ahead of the UpdateProgress and UpdatePanel, which need
            ' it present on the page.
            Dim manager As ScriptManager = Me.__BuildControlScriptManager1()
            parser.AddParsedSubObject(manager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ' The progress notice comes before the panel in the form, so it renders above the
            ' panel's content.
            Dim progress As UpdateProgress = Me.__BuildControlupdateProgress1()
            parser.AddParsedSubObject(progress)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Dim panel As UpdatePanel = Me.__BuildControlUpdatePanel1()
            parser.AddParsedSubObject(panel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            Return form
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As emr_medicinemap_aspx)
            ' Culture is set before any control is built, so values bound with CurrentCulture
            ' follow it.
            Me.InitializeCulture()
            ' The form carries the whole server control tree. Everything else in the page's output
            ' is static resource text written by __Render__control1.
            Dim form As HtmlForm = Me.__BuildControlDocMedFavForm()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(form)
            ' With a render delegate set, the page renders through __Render__control1 instead of
            ' its default child rendering. That method writes the static resource text around the
            ' form.
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control1))
        End Sub

        Private Sub __Render__control1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' The page's static text lives in one shared resource string and is cut out by
            ' (offset, length). The slices follow on without gaps: 6915 + 6518 = 13433, which is
            ' where the next slice starts. Every slice in this class keeps the same chain, from
            ' 0/1870 through 1870/315, 2185/1592 and so on up to 13433/9265. Changing one length
            ' therefore means moving every later offset.
            Me.WriteUTF8ResourceString(__w, 6915, 6518, True)
            ' MedCode is read through Request(...), which looks in the query string, then form
            ' fields, then cookies, then server variables, and takes the first match.
            ' JavaScriptStringEncode escapes quotes, backslashes and characters such as < and >,
            ' so the value can sit inside a quoted script string written by the surrounding
            ' resource text. An absent key gives an empty string. ValidateInput ran in
            ' FrameworkInitialize, so this read can raise HttpRequestValidationException for input
            ' that looks like markup.
            __w.Write(Global.System.Web.HttpUtility.JavaScriptStringEncode(Request("MedCode")))
            ' The last slice starts at 13433 and runs for 9265 characters, ending at 22698, just
            ' before the form is rendered.
            Me.WriteUTF8ResourceString(__w, 13433, 9265, True)
            ' Controls(0) is the form, the only child added to the page in __BuildControlTree. If
            ' any control is added to the page ahead of it, this index renders the wrong control.
            parameterContainer.Controls(0).RenderControl(__w)
            ' These closing tags must match the body and html elements opened in the resource
            ' slices written before the form.
            __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            ' The base FrameworkInitialize runs before the resource pointer is set and the tree is
            ' built.
            MyBase.FrameworkInitialize()
            ' The resource pointer must be set before the tree is built, because every
            ' CreateResourceBasedLiteralControl call made while building reads from it.
            Me.SetStringResourcePointer(emr_medicinemap_aspx.__stringResource, 0)
            ' The whole control tree is built here, before the page's Init stage, so every control
            ' and field assigned by the builders exists for all later page events.
            Me.__BuildControlTree(Me)
            ' This ties the page to the .aspx and .vb paths listed in the constructor, so a change
            ' to either file invalidates it.
            Me.AddWrappedFileDependencies(emr_medicinemap_aspx.__fileDependencies)
            ' This turns on request validation for form, query string and cookie values. The check
            ' runs when a collection is first read, not here, so it also covers the MedCode read
            ' in the render method.
            Me.Request.ValidateInput()
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' The framework uses this value to identify the page type when handling view state.
            Return 1842756730
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
            ' The request handler only passes the context to the base page, which runs the usual
            ' page life cycle on this instance.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
