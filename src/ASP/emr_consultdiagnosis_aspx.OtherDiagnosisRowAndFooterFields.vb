' Builds the server controls for one repeater item of a diagnosis table, plus several unbound
' entry controls named as footer fields, as part of this page class. __BuildControl__control102
' fills an item container in render order. It calls one builder per control and inserts literal
' markup between them. Each builder creates a control, sets its ID and attributes and, where a
' column is shown, attaches a DataBinding handler. That handler reads the column from the
' RepeaterItem's DataItem and writes it as culture-formatted text, and the rank box, status list
' and current checkbox each get a hidden field that carries the loaded value through postback. The
' txtFooter and cmbFooter controls have no binding handlers, and every builder carries
' DebuggerNonUserCode, so the debugger steps over them by default.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Namespace ASP
Partial Public Class emr_consultdiagnosis_aspx
    Inherits Global.EMR_ConsultDiagnosis

    ''' <summary>
    ''' Visible rank box for one row, filled from DON_RANK when the repeater binds.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control125() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputText
        ' Assigns this page as the control's template so that relative references resolve against
        ' the page.
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.Name = "textOthRank"
        ' Every row gets the same ID, but each RepeaterItem is a naming container that prefixes
        ' it, so the rendered ids stay distinct per row.
        __ctrl.ID = "textOthRank"
        ' Each keypress calls the client function numOnly and returns its result; a false result
        ' cancels that key.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
        ' Size 3 would set the box width in characters, but the inline width: 80% style below
        ' takes precedence in the browser, so the box follows its cell; MaxLength 3 caps typing at
        ' three characters, such as 999.
        __ctrl.Size = 3
        __ctrl.MaxLength = 3
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 80%;")
        ' The handler runs once per repeater item, when DataBind reaches this control after the
        ' item's DataItem has been set.
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control125

        Return __ctrl
    End Function

    ''' <summary>
    ''' DataItem is typed Object, so the ("DON_RANK") lookup is resolved late at run time against
    ''' whatever row object was bound, such as a DataRowView; a missing column fails only when the
    ''' row binds.
    ''' </summary>
    Public Sub __DataBinding__control125(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputText
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputText)
        ' BindingContainer is the RepeaterItem that owns this row, so the cast holds only while
        ' the control sits inside a Repeater item template; any other container throws
        ' InvalidCastException.
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' Convert.ToString turns DBNull into an empty string and formats a number with the current
        ' culture, so a rank of 2 shows as "2".
        target.Value = Convert.ToString(Container.DataItem("DON_RANK"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Hidden copy of the rank, rendered in the same cell, so the posted form carries both the
    ''' loaded rank and whatever was typed.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control126() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthRank"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control126

        Return __ctrl
    End Function

    ''' <summary>
    ''' Same late-bound read of DON_RANK as the visible box, with the same DBNull-to-empty result.
    ''' </summary>
    Public Sub __DataBinding__control126(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' This is bound to the same column as the visible rank box, so both hold the same text
        ' after binding. Typing in the visible box never changes this hidden copy.
        target.Value = Convert.ToString(Container.DataItem("DON_RANK"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Status drop-down for one row. It has no binding handler; rptOtherAdv_ItemDataBound selects
    ''' the row's stored status from hidOthStatus.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control127() As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlSelect

        __ctrl = New System.Web.UI.HtmlControls.HtmlSelect
        __ctrl.TemplateControl = Me
        __ctrl.Name = "cmbOthStatus"
        __ctrl.ID = "cmbOthStatus"
        ' The shared othitemStatus class is rendered on every row's list; width 98% makes the list
        ' fill its cell.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "othitemStatus")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 98%")

        ' Options are added through IParserAccessor, the same path that parsed option tags take,
        ' and HtmlSelect keeps them in Items in call order: A is index 0, R 1, I 2 and C 3.
        ' Reordering these calls changes each status's index.
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        Dim __listItem1 As System.Web.UI.WebControls.ListItem = __BuildControl__control128()
        __parser.AddParsedSubObject(__listItem1)
        Dim __listItem2 As System.Web.UI.WebControls.ListItem = __BuildControl__control129()
        __parser.AddParsedSubObject(__listItem2)
        Dim __listItem3 As System.Web.UI.WebControls.ListItem = __BuildControl__control130()
        __parser.AddParsedSubObject(__listItem3)
        Dim __listItem4 As System.Web.UI.WebControls.ListItem = __BuildControl__control131()
        __parser.AddParsedSubObject(__listItem4)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Option builders return bare ListItems with no ID or TemplateControl; the list renders each
    ''' one as an option element.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control128() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' The one-letter Value is what the browser posts when this option is chosen; the Text is
        ' display only.
        __ctrl.Value = "A"
        __ctrl.Text = "Active"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control129() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Chosen Resolved posts "R".
        __ctrl.Value = "R"
        __ctrl.Text = "Resolved"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control130() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Chosen Inactive posts "I".
        __ctrl.Value = "I"
        __ctrl.Text = "Inactive"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control131() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Chosen Cancelled posts "C".
        __ctrl.Value = "C"
        __ctrl.Text = "Cancelled"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden field holding the row's DOC_STATUS exactly as loaded; it posts back unchanged
    ''' alongside whatever the status list shows.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control132() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthStatus"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control132

        Return __ctrl
    End Function

    Public Sub __DataBinding__control132(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = Convert.ToString(Container.DataItem("DOC_STATUS"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' This field and the three after it sit in the status cell with no visible editor in the row,
    ''' so they post back the resolution age, age type, date and doctor code as bound.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control133() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthResolvedAtAge"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control133

        Return __ctrl
    End Function

    Public Sub __DataBinding__control133(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' A numeric DON_RESOLVEDATAGE is formatted with the current culture: 12 becomes "12", and
        ' a decimal would use the culture's separator, such as "1,5" under a comma culture.
        target.Value = Convert.ToString(Container.DataItem("DON_RESOLVEDATAGE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control134() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthResolvedAtAgeType"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control134

        Return __ctrl
    End Function

    Public Sub __DataBinding__control134(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' DOC_RESOLVEDATAGETYPE is copied as raw text; DBNull yields an empty string.
        target.Value = Convert.ToString(Container.DataItem("DOC_RESOLVEDATAGETYPE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control135() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthResolvedDate"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control135

        Return __ctrl
    End Function

    ''' <summary>
    ''' If the column held a DateTime rather than text, Convert.ToString would format it with the
    ''' current culture, whose day and month order can differ between servers.
    ''' </summary>
    Public Sub __DataBinding__control135(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' DOD_RESOLVEDDATE arrives as dd/MM/yyyy text, the format in which Save parses it back.
        ' DBNull gives an empty string.
        target.Value = Convert.ToString(Container.DataItem("DOD_RESOLVEDDATE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control136() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthResolvedDr"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control136

        Return __ctrl
    End Function

    Public Sub __DataBinding__control136(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' DOC_RESOLVEDDOCODE is copied as text, and DBNull yields an empty string.
        target.Value = Convert.ToString(Container.DataItem("DOC_RESOLVEDDOCODE"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Checkbox showing whether the row is current; it carries no value tied to the column, so the
    ''' hidden field built next keeps the raw text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control137() As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputCheckBox

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputCheckBox
        __ctrl.TemplateControl = Me
        ' Setting type explicitly matches how every input in this file is built.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "checkbox")
        __ctrl.ID = "chkOthCurrent"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control137

        Return __ctrl
    End Function

    Public Sub __DataBinding__control137(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputCheckBox
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputCheckBox)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' IIf returns a boxed Boolean that is converted for Checked. The comparison with "Y" is
        ' late-bound because DataItem is Object, so "Y" checks the box while "N", an empty string
        ' or any other text leaves it clear.
        target.Checked = IIf(Container.DataItem("DOC_CURCONSULT") = "Y", True, False)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control138() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidOthCurrent"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control138

        Return __ctrl
    End Function

    ''' <summary>
    ''' A browser posts nothing for an unchecked box, so this hidden copy is what brings the loaded
    ''' DOC_CURCONSULT value, such as "Y" or "N", back with the form whatever the checkbox shows.
    ''' </summary>
    Public Sub __DataBinding__control138(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.HtmlControls.HtmlInputHidden
        target = CType(sender, System.Web.UI.HtmlControls.HtmlInputHidden)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        target.Value = Convert.ToString(Container.DataItem("DOC_CURCONSULT"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Image button for deleting its row. Inside a Repeater, a click raises Command with the
    ''' CommandName DeleteRow, and that bubbles up as the Repeater's ItemCommand together with the
    ''' bound CommandArgument.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control139() As System.Web.UI.WebControls.ImageButton
        Dim __ctrl As System.Web.UI.WebControls.ImageButton

        __ctrl = New System.Web.UI.WebControls.ImageButton
        __ctrl.TemplateControl = Me
        ' Applies any skin from the page's StyleSheetTheme first, so the explicit settings that
        ' follow override the skin's values.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "imgOthAdvDelete"
        ' The attribute is set with a capital S, but HTML attribute names are case-insensitive, so
        ' the browser treats it as an inline style beside the NewButton class.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 0px; margin-top: 1px;")
        __ctrl.CssClass = "NewButton"
        ' The relative path resolves against the page's folder and goes one level up into Img.
        __ctrl.ImageUrl = "../Img/boxclose.png"
        __ctrl.ToolTip = "Delete Row"
        __ctrl.CommandName = "DeleteRow"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control139

        Return __ctrl
    End Function

    ''' <summary>
    ''' Runs for each row, so every delete button carries its own row number, and CommandArgument is
    ''' kept in view state until the click posts back.
    ''' </summary>
    Public Sub __DataBinding__control139(ByVal sender As [Object], ByVal e As System.EventArgs)
        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Dim target As System.Web.UI.WebControls.ImageButton
        target = CType(sender, System.Web.UI.WebControls.ImageButton)
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)
        ' DO_SLNO picks the row to delete. It travels as a string in CommandArgument, which the
        ' handler compares with each row's hidOthItemSlno; an empty string arrives when the column
        ' is DBNull.
        target.CommandArgument = Convert.ToString(Container.DataItem("DO_SLNO"), System.Globalization.CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Fills the container it is given with one item's content, adding each child in the order it
    ''' renders. Literal controls carry the fixed markup between controls, closing and opening td
    ''' cells and finally tr, so moving a builder call moves its control into another cell. The
    ''' item's builders run again for each item, giving each row fresh controls.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub __BuildControl__control102(ByVal __ctrl As System.Web.UI.Control)
        ' Children are added through IParserAccessor, so they join the container's Controls
        ' collection exactly as parsed markup would.
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        Dim __ctrl0 As System.Web.UI.DataBoundLiteralControl = __BuildControl__control103()
        __parser.AddParsedSubObject(__ctrl0)
        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control104()
        __parser.AddParsedSubObject(__ctrl1)
        Dim __ctrl2 As System.Web.UI.DataBoundLiteralControl = __BuildControl__control105()
        __parser.AddParsedSubObject(__ctrl2)
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control106()
        __parser.AddParsedSubObject(__ctrl3)
        ' Closes the first cell after its literal and hidden pairs; control107 and control112 then
        ' build whole server-side cells.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            "))
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control107()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            "))
        Dim __ctrl5 As System.Web.UI.HtmlControls.HtmlTableCell = __BuildControl__control112()
        __parser.AddParsedSubObject(__ctrl5)
        Dim __ctrl6 As System.Web.UI.DataBoundLiteralControl = __BuildControl__control117()
        __parser.AddParsedSubObject(__ctrl6)
        Dim __ctrl7 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control118()
        __parser.AddParsedSubObject(__ctrl7)
        Dim __ctrl8 As System.Web.UI.DataBoundLiteralControl = __BuildControl__control119()
        __parser.AddParsedSubObject(__ctrl8)
        Dim __ctrl9 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control120()
        __parser.AddParsedSubObject(__ctrl9)
        ' These literals hold only whitespace from the markup and change no structure.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl10 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control121()
        __parser.AddParsedSubObject(__ctrl10)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl11 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control122()
        __parser.AddParsedSubObject(__ctrl11)
        Dim __ctrl12 As System.Web.UI.DataBoundLiteralControl = __BuildControl__control123()
        __parser.AddParsedSubObject(__ctrl12)
        Dim __ctrl13 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control124()
        __parser.AddParsedSubObject(__ctrl13)
        ' Closes the onset-date cell and opens the rank cell.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        ' The rank box and its hidden copy are the only controls in the rank cell.
        Dim __ctrl14 As System.Web.UI.HtmlControls.HtmlInputText = __BuildControl__control125()
        __parser.AddParsedSubObject(__ctrl14)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl15 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control126()
        __parser.AddParsedSubObject(__ctrl15)
        ' Closes the rank cell and opens the status cell, which holds the status list followed by
        ' five hidden fields.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim __ctrl16 As System.Web.UI.HtmlControls.HtmlSelect = __BuildControl__control127()
        __parser.AddParsedSubObject(__ctrl16)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl17 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control132()
        __parser.AddParsedSubObject(__ctrl17)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl18 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control133()
        __parser.AddParsedSubObject(__ctrl18)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl19 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control134()
        __parser.AddParsedSubObject(__ctrl19)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl20 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control135()
        __parser.AddParsedSubObject(__ctrl20)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl21 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control136()
        __parser.AddParsedSubObject(__ctrl21)
        ' Closes the status cell and opens a centred cell for the current checkbox and its hidden
        ' copy.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td style=""text-align: center;"">" & vbCrLf & "                                                                "))
        Dim __ctrl22 As System.Web.UI.HtmlControls.HtmlInputCheckBox = __BuildControl__control137()
        __parser.AddParsedSubObject(__ctrl22)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl23 As System.Web.UI.HtmlControls.HtmlInputHidden = __BuildControl__control138()
        __parser.AddParsedSubObject(__ctrl23)
        ' Closes the checkbox cell; the last cell, 5% wide, holds only the delete button.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td style=""width: 5%"">" & vbCrLf & "                                                                "))
        Dim __ctrl24 As System.Web.UI.WebControls.ImageButton = __BuildControl__control139()
        __parser.AddParsedSubObject(__ctrl24)
        ' Ends the item's markup by closing the last cell and the table row.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                        </tr>" & vbCrLf & "                                                    "))
    End Sub

    ''' <summary>
    ''' Free-text diagnosis name entry with no binding handler, so it renders empty each time it is
    ''' built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control141() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtFooterOthDiagName"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 95%;")
        ' MaxLength 100 only limits typing in the browser; this control does not check the length
        ' of a posted value.
        __ctrl.MaxLength = 100

        Return __ctrl
    End Function

    ''' <summary>
    ''' Server-side cell with its own ID, so page code can reach or hide the whole level cell as one
    ''' control.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control142() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        __ctrl.TemplateControl = Me
        __ctrl.ID = "tdFootOthLevel"

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl0 As System.Web.UI.HtmlControls.HtmlSelect = __BuildControl__control143()
        __parser.AddParsedSubObject(__ctrl0)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            "))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Level choice for a new diagnosis. Each Value equals its Text, Principal or Secondary; the
    ''' server stores the chosen option's position, 1 or 2.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control143() As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlSelect

        __ctrl = New System.Web.UI.HtmlControls.HtmlSelect
        __ctrl.Name = "cmbFooterOthLevel"
        __ctrl.ID = "cmbFooterOthLevel"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "MROpt")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 98%")

        ' Principal is added first, so a new entry starts on Principal until the user picks
        ' another option.
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        Dim __listItem1 As System.Web.UI.WebControls.ListItem = __BuildControl__control144()
        __parser.AddParsedSubObject(__listItem1)
        Dim __listItem2 As System.Web.UI.WebControls.ListItem = __BuildControl__control145()
        __parser.AddParsedSubObject(__listItem2)

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control144() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Value and Text are the same word, so the form posts "Principal" itself.
        __ctrl.Value = "Principal"
        __ctrl.Text = "Principal"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control145() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Chosen Secondary posts "Secondary".
        __ctrl.Value = "Secondary"
        __ctrl.Text = "Secondary"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Server-side cell around the type list, built the same way as the level cell.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control146() As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlTableCell

        __ctrl = New System.Web.UI.HtmlControls.HtmlTableCell("td")
        __ctrl.TemplateControl = Me
        __ctrl.ID = "tdFootOthType"

        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl0 As System.Web.UI.HtmlControls.HtmlSelect = __BuildControl__control147()
        __parser.AddParsedSubObject(__ctrl0)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                            "))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Type choice for a new diagnosis. Each Value equals its Text, Provisional or Final; the
    ''' server stores the chosen option's position, 1 or 2.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control147() As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlSelect

        __ctrl = New System.Web.UI.HtmlControls.HtmlSelect
        __ctrl.Name = "cmbFooterOthType"
        __ctrl.ID = "cmbFooterOthType"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "MROpt")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 98%")

        ' Provisional is added first, so it is what a new entry shows until the user changes it.
        Dim __parser As System.Web.UI.IParserAccessor = __ctrl
        Dim __listItem1 As System.Web.UI.WebControls.ListItem = __BuildControl__control148()
        __parser.AddParsedSubObject(__listItem1)
        Dim __listItem2 As System.Web.UI.WebControls.ListItem = __BuildControl__control149()
        __parser.AddParsedSubObject(__listItem2)

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control148() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Value equals Text, so the form posts the word "Provisional".
        __ctrl.Value = "Provisional"
        __ctrl.Text = "Provisional"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control149() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Chosen Final posts "Final".
        __ctrl.Value = "Final"
        __ctrl.Text = "Final"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Numeric entry for an age, capped at three characters and given no binding handler, so it
    ''' starts empty each time it is built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control150() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputText
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.Name = "txtFooterOthAtage"
        __ctrl.ID = "txtFooterOthAtage"
        ' Uses the same numOnly keypress filter as the row rank box.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
        __ctrl.MaxLength = 3
        __ctrl.Size = 3
        ' autocomplete off stops the browser from offering values typed earlier.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        ' The pasteable attribute renders with an empty value; HTML gives it no meaning, so it
        ' matters only to script that reads it.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("pasteable", "")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Unit option whose one-letter Value is what posts; choosing Days posts "D".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control152() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Like the status options, the Value is a single letter and the Text is display only.
        __ctrl.Value = "D"
        __ctrl.Text = "Days"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control153() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Choosing Months posts "M".
        __ctrl.Value = "M"
        __ctrl.Text = "Months"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Function __BuildControl__control154() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem
        ' Choosing Years posts "Y".
        __ctrl.Value = "Y"
        __ctrl.Text = "Years"

        Return __ctrl
    End Function

End Class
End Namespace
