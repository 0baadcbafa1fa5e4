' Builds the server controls for one diagnosis repeater row and for the footer's entry fields, and
' decides how the row renders. Each builder function creates one control and sets its ID and
' attributes. Row fields also get a DataBinding handler that reads one column from the bound
' RepeaterItem's DataItem and writes it as current-culture text. __BuildControl__control16 adds 31
' children in a fixed order and installs __Render__control16, which renders them by position and
' writes the table markup between them. Because of this, the build order and the render indexes
' must change together. The footer builders create the free-entry controls: the search boxes, the
' selects and their options, the hidden holders, age and onset inputs, and rank.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Partial Class emr_consultdiagnosis_aspx
    Inherits EMR_ConsultDiagnosis

    ''' <summary>
    ''' Creates the hidden field that carries the row's RESOLVEDATAGE value. No Value is set here;
    ''' it stays empty until the row is data-bound and __DataBinding__control53 fills it. On
    ''' postback, a rebuilt field takes its value from what the browser posts instead.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control53() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden

        __ctrl.TemplateControl = Me

        ' The type is written as a raw attribute through IAttributeAccessor, so it renders exactly
        ' as given.
        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnResolvedAtAge"
        ' The handler runs when DataBind reaches this control inside its RepeaterItem, not when
        ' the control is built.
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control53

        Return __ctrl
    End Function

    ''' <summary>
    ''' Gets the field from sender and takes its RepeaterItem from BindingContainer. The CType
    ''' throws InvalidCastException if the field is ever placed under a container that is not a
    ''' RepeaterItem.
    ''' </summary>
    Public Sub __DataBinding__control53(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden
        target = CType(sender, HtmlInputHidden)

        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' Reads the column through DataItem's default indexer. If the column is missing from the
        ' bound row, the lookup fails. A null database value (DBNull) becomes an empty string.
        ' Numbers are formatted with the current culture, so 12 gives "12", but 2.5 gives "2,5"
        ' under a culture that uses a comma decimal separator.
        target.Value = Convert.ToString(Container.DataItem("RESOLVEDATAGE"), System.Globalization.CultureInfo.CurrentCulture)

    End Sub

    ''' <summary>
    ''' Same pattern as control53, but for the hidden field that holds the row's RESOLVEDATAGETYPE.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control54() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden

        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnResolvedAtAgeType"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control54

        Return __ctrl
    End Function

    Public Sub __DataBinding__control54(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden
        target = CType(sender, HtmlInputHidden)

        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' The value is copied as text with no mapping, so whatever codes the column holds reach
        ' the page unchanged. An empty column gives an empty value.
        target.Value = Convert.ToString(Container.DataItem("RESOLVEDATAGETYPE"), System.Globalization.CultureInfo.CurrentCulture)

    End Sub

    ''' <summary>
    ''' Hidden field for the row's RESOLVEDDATE, filled only by __DataBinding__control55.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control55() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden

        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnResolvedDate"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control55

        Return __ctrl
    End Function

    ''' <summary>
    ''' If the column holds a DateTime rather than text, Convert.ToString uses the current culture's
    ''' general date and time pattern. The rendered text then depends on the server culture and
    ''' includes a time part.
    ''' </summary>
    Public Sub __DataBinding__control55(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden
        target = CType(sender, HtmlInputHidden)

        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' RESOLVEDDATE arrives as dd/MM/yyyy text, the format in which Save parses it back.
        target.Value = Convert.ToString(Container.DataItem("RESOLVEDDATE"), System.Globalization.CultureInfo.CurrentCulture)

    End Sub

    ''' <summary>
    ''' Hidden field with ID hdnResolvedDr, filled from the RESOLVEDDOCODE column by
    ''' __DataBinding__control56.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control56() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden

        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnResolvedDr"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control56

        Return __ctrl
    End Function

    Public Sub __DataBinding__control56(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As HtmlInputHidden
        target = CType(sender, HtmlInputHidden)

        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' Copies the column's text as is; DBNull or a missing value gives an empty string.
        target.Value = Convert.ToString(Container.DataItem("RESOLVEDDOCODE"), System.Globalization.CultureInfo.CurrentCulture)

    End Sub

    ''' <summary>
    ''' Creates the per-row delete button. Clicking it posts back, and the event bubbles to the
    ''' repeater's ItemCommand with CommandName "DeleteRow" and the CommandArgument set at binding
    ''' time.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control57() As ImageButton
        Dim __ctrl As ImageButton
        __ctrl = New ImageButton

        __ctrl.TemplateControl = Me

        ' The theme's stylesheet skin is applied before the properties below are set, so every
        ' explicit setting that follows overrides a skin value for the same property.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "imgDelete"
        CType(__ctrl, IAttributeAccessor).SetAttribute("Style", "padding: 0px;")
        __ctrl.CssClass = "NewButton MrdRights MRdel"
        __ctrl.ImageUrl = "../Img/boxclose.png"
        __ctrl.ToolTip = "Delete Row"
        ' The ItemCommand handler must match this exact string to recognise the click; renaming it
        ' on one side only silently disables row deletion.
        __ctrl.CommandName = "DeleteRow"
        AddHandler __ctrl.DataBinding, AddressOf Me.__DataBinding__control57

        Return __ctrl
    End Function

    ''' <summary>
    ''' Fills CommandArgument when the row is bound. A button rebuilt on postback keeps the argument
    ''' through view state, not through this handler.
    ''' </summary>
    Public Sub __DataBinding__control57(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim target As ImageButton
        target = CType(sender, ImageButton)

        Dim Container As System.Web.UI.WebControls.RepeaterItem
        Container = CType(target.BindingContainer, System.Web.UI.WebControls.RepeaterItem)

        ' The row's ICD code becomes the delete argument. DeleteRow marks every row with that code
        ' as removed; the list holds each code once.
        target.CommandArgument = Convert.ToString(Container.DataItem("ICD_CODE"), System.Globalization.CultureInfo.CurrentCulture)

    End Sub

    ''' <summary>
    ''' Populates a template container with the row's 31 controls. AddParsedSubObject appends in
    ''' call order, so each child's position in Controls equals its place in this sequence. For
    ''' example, the checkbox from control28 is index 5, the hidden field from control44 is index
    ''' 17, the four resolved-value fields are 26 to 29, and imgDelete is index 30. Inserting or
    ''' removing a child here shifts every later index used by __Render__control16.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control16(ByVal __ctrl As System.Web.UI.Control)

        ' The first child is built in its declaration, before the parser accessor exists. It still
        ' becomes Controls(0), because it is the first one added.
        Dim __ctrl1 As System.Web.UI.DataBoundLiteralControl = Me.__BuildControl__control17()
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlImage
        Dim __ctrl3 As System.Web.UI.DataBoundLiteralControl
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl5 As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl6 As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl7 As System.Web.UI.DataBoundLiteralControl
        Dim __ctrl8 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl9 As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl10 As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl11 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl12 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl13 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl14 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl15 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl16 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl17 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl18 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl19 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl20 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl21 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl22 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl23 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl24 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl25 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl26 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl27 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl28 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl29 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl30 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl31 As System.Web.UI.WebControls.ImageButton
        Dim __parser1 As System.Web.UI.IParserAccessor = __ctrl
        __parser1.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control18()
        __parser1.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control19()
        __parser1.AddParsedSubObject(__ctrl3)
        __ctrl4 = Me.__BuildControl__control20()
        __parser1.AddParsedSubObject(__ctrl4)
        __ctrl5 = Me.__BuildControl__control24()
        __parser1.AddParsedSubObject(__ctrl5)
        __ctrl6 = Me.__BuildControl__control28()
        __parser1.AddParsedSubObject(__ctrl6)
        __ctrl7 = Me.__BuildControl__control29()
        __parser1.AddParsedSubObject(__ctrl7)
        __ctrl8 = Me.__BuildControl__control30()
        __parser1.AddParsedSubObject(__ctrl8)
        __ctrl9 = Me.__BuildControl__control31()
        __parser1.AddParsedSubObject(__ctrl9)
        __ctrl10 = Me.__BuildControl__control36()
        __parser1.AddParsedSubObject(__ctrl10)
        __ctrl11 = Me.__BuildControl__control37()
        __parser1.AddParsedSubObject(__ctrl11)
        __ctrl12 = Me.__BuildControl__control38()
        __parser1.AddParsedSubObject(__ctrl12)
        __ctrl13 = Me.__BuildControl__control39()
        __parser1.AddParsedSubObject(__ctrl13)
        __ctrl14 = Me.__BuildControl__control40()
        __parser1.AddParsedSubObject(__ctrl14)
        __ctrl15 = Me.__BuildControl__control41()
        __parser1.AddParsedSubObject(__ctrl15)
        __ctrl16 = Me.__BuildControl__control42()
        __parser1.AddParsedSubObject(__ctrl16)
        __ctrl17 = Me.__BuildControl__control43()
        __parser1.AddParsedSubObject(__ctrl17)
        __ctrl18 = Me.__BuildControl__control44()
        __parser1.AddParsedSubObject(__ctrl18)
        __ctrl19 = Me.__BuildControl__control45()
        __parser1.AddParsedSubObject(__ctrl19)
        __ctrl20 = Me.__BuildControl__control46()
        __parser1.AddParsedSubObject(__ctrl20)
        __ctrl21 = Me.__BuildControl__control47()
        __parser1.AddParsedSubObject(__ctrl21)
        __ctrl22 = Me.__BuildControl__control48()
        __parser1.AddParsedSubObject(__ctrl22)
        __ctrl23 = Me.__BuildControl__control49()
        __parser1.AddParsedSubObject(__ctrl23)
        __ctrl24 = Me.__BuildControl__control50()
        __parser1.AddParsedSubObject(__ctrl24)
        __ctrl25 = Me.__BuildControl__control51()
        __parser1.AddParsedSubObject(__ctrl25)
        __ctrl26 = Me.__BuildControl__control52()
        __parser1.AddParsedSubObject(__ctrl26)
        __ctrl27 = Me.__BuildControl__control53()
        __parser1.AddParsedSubObject(__ctrl27)
        __ctrl28 = Me.__BuildControl__control54()
        __parser1.AddParsedSubObject(__ctrl28)
        __ctrl29 = Me.__BuildControl__control55()
        __parser1.AddParsedSubObject(__ctrl29)
        __ctrl30 = Me.__BuildControl__control56()
        __parser1.AddParsedSubObject(__ctrl30)
        __ctrl31 = Me.__BuildControl__control57()
        __parser1.AddParsedSubObject(__ctrl31)
        ' After this call the container's children are output only through __Render__control16,
        ' not through default child rendering. Any child the delegate skips is not written at all.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control16))
    End Sub

    ''' <summary>
    ''' Writes the row by indexing into parameterContainer.Controls and interleaves the literal cell
    ''' markup. The indexes assume the exact order set up in __BuildControl__control16.
    ''' </summary>
    Private Sub __Render__control16(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)
        ' Indexes 0 to 3 render back to back; any markup between them comes from the children's
        ' own literal content.
        parameterContainer.Controls(0).RenderControl(__w)
        parameterContainer.Controls(1).RenderControl(__w)
        parameterContainer.Controls(2).RenderControl(__w)
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & "                                            ")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "                                            ")
        ' The verify cell is written only when both tests pass. Request searches query string,
        ' form, cookies and server variables. When Cmodule is absent it returns Nothing, and VB's
        ' string comparison treats Nothing as "", so the test passes. For example, Cmodule=WI
        ' hides the cell, and hdnverify.Value "0" hides it too. The checkbox stays in the control
        ' tree but is not sent to the browser, so nothing is posted for it.
        If Request("Cmodule") <> "WI" AndAlso hdnverify.Value = "1" Then
            __w.Write(vbCrLf & "                                            <td id=""tdverify"">" & vbCrLf & "                                                ")
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "                                            </td>" & vbCrLf & "                                            ")
        End If
        ' This runs whether or not the verify cell was written.
        parameterContainer.Controls(6).RenderControl(__w)
        parameterContainer.Controls(7).RenderControl(__w)
        ' The closing td here matches a cell opened by markup from an earlier child, not by this
        ' method, so that child's literal content and this string must stay in step.
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                ")
        ' Index 8 is the select built by control31; it gets its own cell.
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""text-align: center;"">" & vbCrLf & "                                                ")
        ' Index 9 is the checkbox from control36, in its own centered cell.
        parameterContainer.Controls(9).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & "                                            <td style=""text-align: center;"">" & vbCrLf & "                                                ")
        ' Indexes 10 to 29 are twenty hidden fields. They share the last centered cell with the
        ' delete button at index 30.
        parameterContainer.Controls(10).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(12).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(13).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(14).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(15).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(16).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        ' Index 17 is skipped when Cmodule is "WE", together with its trailing whitespace. The
        ' child is not removed, so indexes 18 and up stay valid. An absent Cmodule compares as ""
        ' and renders the field.
        If Request("Cmodule") <> "WE" Then
            parameterContainer.Controls(17).RenderControl(__w)
            __w.Write(vbCrLf & "                                                ")
        End If
        parameterContainer.Controls(18).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(19).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(20).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(21).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(22).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(23).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(24).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(25).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(26).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(27).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(28).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(29).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        ' Index 30 is the delete button. It is written last, just before the cell is closed.
        parameterContainer.Controls(30).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & "                                    ")
    End Sub

    ''' <summary>
    ''' Footer search box for the diagnosis description; unlike the row fields, it has no
    ''' DataBinding handler.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control59() As HtmlInputText
        Dim __ctrl As HtmlInputText
        __ctrl = New HtmlInputText


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")

        ' For HtmlInputControl, the rendered name attribute comes from UniqueID, so the Name
        ' assignment does not decide what name is posted.
        __ctrl.Name = "txtDiagnosis"

        ' Turning browser autocomplete off keeps the browser's own suggestion list from appearing
        ' over the field.
        CType(__ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")

        CType(__ctrl, IAttributeAccessor).SetAttribute("placeholder", "Search ICD Description...")

        __ctrl.ID = "txtDiagnosis"

        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 96%")

        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory MrdRights MRtxtICD")

        CType(__ctrl, IAttributeAccessor).SetAttribute("pasteable", "")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden footer field with no initial value and no binding handler. Its value comes only from
    ''' what the browser posts back.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control60() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "txtIcdVersion"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Footer text box for the ICD code, with the same class list as the description box.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control61() As HtmlInputText
        Dim __ctrl As HtmlInputText
        __ctrl = New HtmlInputText


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")

        __ctrl.Name = "txtICD"

        __ctrl.ID = "txtICD"

        CType(__ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")

        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 90%;")

        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "Mandatory MrdRights MRtxtICD")

        CType(__ctrl, IAttributeAccessor).SetAttribute("pasteable", "")

        Return __ctrl
    End Function

    ''' <summary>
    ''' The option's Value and Text are identical, so the posted value is the displayed word.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control64() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "Principal"

        __ctrl.Text = "Principal"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control65() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "Secondary"

        __ctrl.Text = "Secondary"

        Return __ctrl
    End Function

    ''' <summary>
    ''' A select with nothing explicitly chosen posts its first option, so a new footer entry
    ''' defaults to Principal; once a principal diagnosis is listed, the page selects Secondary.
    ''' The server stores the chosen option's position (1 Principal, 2 Secondary), not its word.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control63() As HtmlSelect
        Dim __ctrl As HtmlSelect
        __ctrl = New HtmlSelect


        __ctrl.Name = "cmbLevel"

        __ctrl.ID = "cmbLevel"

        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "MROpt")

        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%")

        ' The options are added in a fixed order, so Principal sits at index 0 and Secondary at
        ' index 1. Reordering them changes SelectedIndex for the same choice.
        Dim __ctrl1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control64()
        Dim __ctrl2 As System.Web.UI.WebControls.ListItem
        Dim __parser1 As System.Web.UI.IParserAccessor = __ctrl
        __parser1.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control65()
        __parser1.AddParsedSubObject(__ctrl2)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Wraps the level select in a cell with its own ID, so the cell can be found with FindControl
    ''' and handled apart from the select.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control62() As HtmlTableCell
        Dim __ctrl As HtmlTableCell
        __ctrl = New HtmlTableCell("td")


        __ctrl.TemplateControl = Me

        __ctrl.ID = "tdFooterLevel"

        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlSelect
        Dim __parser1 As System.Web.UI.IParserAccessor = __ctrl
        ' The whitespace literals are real child controls: the select is Controls(1) of the cell,
        ' not Controls(0).
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                "))
        __ctrl1 = Me.__BuildControl__control63()
        __parser1.AddParsedSubObject(__ctrl1)
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control68() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "Provisional"

        __ctrl.Text = "Provisional"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control69() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "Final"

        __ctrl.Text = "Final"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Provisional is added first, so it is the select's first option and the one a browser posts
    ''' when no other is chosen.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control67() As HtmlSelect
        Dim __ctrl As HtmlSelect
        __ctrl = New HtmlSelect


        __ctrl.Name = "cmbType"

        __ctrl.ID = "cmbType"

        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "MROpt")

        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%")

        Dim __ctrl1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control68()
        Dim __ctrl2 As System.Web.UI.WebControls.ListItem
        Dim __parser1 As System.Web.UI.IParserAccessor = __ctrl
        __parser1.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control69()
        __parser1.AddParsedSubObject(__ctrl2)

        Return __ctrl
    End Function

    ''' <summary>
    ''' hidDiagnosis starts empty on every build and has no binding handler. Any value it carries on
    ''' a postback is what the browser sent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control70() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden


        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidDiagnosis"

        __ctrl.Value = ""

        Return __ctrl
    End Function

    ''' <summary>
    ''' Second footer hidden holder, also empty on each build.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control71() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden


        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidICD"

        __ctrl.Value = ""

        Return __ctrl
    End Function

    ''' <summary>
    ''' Third footer hidden holder, also empty on each build.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control72() As HtmlInputHidden
        Dim __ctrl As HtmlInputHidden
        __ctrl = New HtmlInputHidden


        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "hidden")

        __ctrl.ID = "hidcatCode"

        __ctrl.Value = ""

        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the type cell with nine children: a literal, cmbType, a literal, hidDiagnosis, a
    ''' literal, hidICD, a literal, hidcatCode, and a final literal. The select is therefore index
    ''' 1, and the hidden fields are indexes 3, 5 and 7.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control66() As HtmlTableCell
        Dim __ctrl As HtmlTableCell
        __ctrl = New HtmlTableCell("td")


        __ctrl.TemplateControl = Me

        __ctrl.ID = "tdFooterType"

        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __parser1 As System.Web.UI.IParserAccessor = __ctrl
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                "))
        __ctrl1 = Me.__BuildControl__control67()
        __parser1.AddParsedSubObject(__ctrl1)
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                "))
        __ctrl2 = Me.__BuildControl__control70()
        __parser1.AddParsedSubObject(__ctrl2)
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                "))
        __ctrl3 = Me.__BuildControl__control71()
        __parser1.AddParsedSubObject(__ctrl3)
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                                "))
        __ctrl4 = Me.__BuildControl__control72()
        __parser1.AddParsedSubObject(__ctrl4)
        __parser1.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Footer verify checkbox, built without the module and hdnverify test that guards the row's
    ''' checkbox in __Render__control16.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control73() As HtmlInputCheckBox
        Dim __ctrl As HtmlInputCheckBox
        __ctrl = New HtmlInputCheckBox


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")

        __ctrl.ID = "Chkverify"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Age-at-onset input. The numOnly handler sees only typed keys, and MaxLength limits the text
    ''' to three characters (0 to 999 if all digits). The posted value is whatever text the box
    ''' holds.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control74() As HtmlInputText
        Dim __ctrl As HtmlInputText
        __ctrl = New HtmlInputText


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")

        __ctrl.Name = "txtAtage"

        __ctrl.ID = "txtAtage"

        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")

        __ctrl.MaxLength = 3

        __ctrl.Size = 3

        CType(__ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")

        CType(__ctrl, IAttributeAccessor).SetAttribute("pasteable", "")

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control76() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "D"

        __ctrl.Text = "Days"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control77() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "M"

        __ctrl.Text = "Months"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control78() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "Y"

        __ctrl.Text = "Years"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Unit select for the age. The posted value is the single letter, not the label; for example,
    ''' choosing Years posts "Y". Days is added first, so it is the option sent when nothing else is
    ''' chosen.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control75() As HtmlSelect
        Dim __ctrl As HtmlSelect
        __ctrl = New HtmlSelect


        __ctrl.TemplateControl = Me

        __ctrl.Name = "cmbAtagetype"

        __ctrl.ID = "cmbAtagetype"

        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "MROpt")

        Dim __ctrl1 As System.Web.UI.WebControls.ListItem = Me.__BuildControl__control76()
        Dim __ctrl2 As System.Web.UI.WebControls.ListItem
        Dim __ctrl3 As System.Web.UI.WebControls.ListItem
        Dim __parser1 As System.Web.UI.IParserAccessor = __ctrl
        __parser1.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control77()
        __parser1.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control78()
        __parser1.AddParsedSubObject(__ctrl3)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Onset date box. readonly stops typing but, unlike disabled, still lets the value post back.
    ''' MaxLength 10 fits a two-digit day and month plus a four-digit year with two separators
    ''' (2+2+4+2).
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control79() As HtmlInputText
        Dim __ctrl As HtmlInputText
        __ctrl = New HtmlInputText


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")

        __ctrl.ID = "txtOnsetdate"

        __ctrl.MaxLength = 10

        CType(__ctrl, IAttributeAccessor).SetAttribute("class", "datepick")

        CType(__ctrl, IAttributeAccessor).SetAttribute("readonly", "readonly")

        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "text-align: left;")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Rank input with the same keypress filter and three-character limit as the age box. Its CSS
    ''' width overrides the Size attribute for the visible width, but MaxLength still caps the text.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control80() As HtmlInputText
        Dim __ctrl As HtmlInputText
        __ctrl = New HtmlInputText


        __ctrl.TemplateControl = Me

        CType(__ctrl, IAttributeAccessor).SetAttribute("type", "text")

        __ctrl.Name = "txtRank"

        __ctrl.ID = "txtRank"

        ' Pasted or script-set text does not pass through onkeypress, so the posted rank may hold
        ' non-digits.
        CType(__ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")

        __ctrl.Size = 3

        __ctrl.MaxLength = 3

        CType(__ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")

        CType(__ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%;")

        CType(__ctrl, IAttributeAccessor).SetAttribute("pasteable", "")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Status options; each posts a one-letter value (A, R or I) while showing the full word.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control82() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "A"

        __ctrl.Text = "Active"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control83() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "R"

        __ctrl.Text = "Resolved"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control84() As ListItem
        Dim __ctrl As ListItem
        __ctrl = New ListItem

        __ctrl.Value = "I"

        __ctrl.Text = "Inactive"

        Return __ctrl
    End Function

End Class
End Namespace
