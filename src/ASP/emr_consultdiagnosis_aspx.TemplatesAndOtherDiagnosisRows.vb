Option Explicit On

Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Partial Public Class emr_consultdiagnosis_aspx
    Inherits Global.EMR_ConsultDiagnosis

    ''' <summary>
    ''' Builds the server controls for the diagnosis page's template popup, its free-text diagnosis
    ''' box and a hidden field, plus the header and per-row pieces of a repeater that lists further
    ''' diagnoses. Each builder creates one control, sets its ID and attributes, and adds its
    ''' children through IParserAccessor in the order they must render. Controls that show data get
    ''' a DataBinding handler. The handler runs when the enclosing RepeaterItem is data-bound and
    ''' reads one named column from that item's DataItem. Visible cells HTML-encode the value, while
    ''' a paired hidden input keeps the raw text so the row's data posts back with the form.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlDivTemp() As HtmlGenericControl
        Dim ctrl As HtmlGenericControl = New HtmlGenericControl("div")
        Me.DivTemp = ctrl
        ctrl.ID = "DivTemp"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "LGShadow LGBorder")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "position: absolute; width: 40%; display: none;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <h4 style='margin-top: 8px;'>Template Selection</h4>" & vbCrLf & "                                    "))
        Return ctrl
    End Function

    ''' <summary>
    ''' Stores the button in the page's btAddTemp field before returning, so page code can reach it.
    ''' The inline display:none means it never shows unless script or server code later changes its
    ''' style.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlbtAddTemp() As HtmlInputButton
        Dim ctrl As HtmlInputButton = New HtmlInputButton()
        Me.btAddTemp = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "button")
        ctrl.ID = "btAddTemp"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "display:none;")
        ctrl.Value = "Add Template"
        Return ctrl
    End Function

    ''' <summary>
    ''' The 2000 limit is set only as an HTML maxlength attribute, which the browser applies to
    ''' typing. Rows=3 together with the fixed 48px height, max-height and resize:none keeps the box
    ''' the same size whatever its content.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControltxtOtherDiagnosis() As HtmlTextArea
        Dim ctrl As HtmlTextArea = New HtmlTextArea()
        Me.txtOtherDiagnosis = ctrl
        ctrl.Name = "txtOtherDiagnosis"
        CType(ctrl, IAttributeAccessor).SetAttribute("maxlength", "2000")
        ctrl.Rows = 3
        ctrl.ID = "txtOtherDiagnosis"
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "MrdRights")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 100%; height: 48px; max-height: 48px; resize: none;")
        Return ctrl
    End Function

    ''' <summary>
    ''' No initial value is set here, so the field posts back whatever client script or server code
    ''' last put in it. The page field assignment lets page code read that posted value.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnRptSrc() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        Me.hdnRptSrc = ctrl
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnRptSrc"
        Return ctrl
    End Function

    ''' <summary>
    ''' Level column header of the diagnosis table. TemplateControl = Me ties the cell to this page.
    ''' The 7% width applies to the whole column because it sits on the header cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control100() As HtmlTableCell
        Dim ctrl As HtmlTableCell = New HtmlTableCell("th")
        ctrl.TemplateControl = Me
        ctrl.ID = "thOthLevel"
        ctrl.Width = "7%"
        ctrl.Align = "left"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Level" & vbCrLf & "                                                                    "))
        Return ctrl
    End Function

    ''' <summary>
    ''' Type column header, built the same way as the Level header so the two columns match in width
    ''' and alignment.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control101() As HtmlTableCell
        Dim ctrl As HtmlTableCell = New HtmlTableCell("th")
        ctrl.TemplateControl = Me
        ctrl.ID = "thOthType"
        ctrl.Width = "7%"
        ctrl.Align = "left"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Type" & vbCrLf & "                                                                    "))
        Return ctrl
    End Function

    ''' <summary>
    ''' Fills the repeater's header template inside the given container. Each AddParsedSubObject
    ''' call appends a child, so the call order is the rendered order. The first resource literal
    ''' holds the markup before the Level header, then come the Level and Type cells, and the second
    ''' literal holds the markup after them. Swapping the two cell calls would swap the header
    ''' columns but not the row cells built below, so the headers would no longer line up with their
    ''' data.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control99(ByVal container As Control)
        Dim levelCell As HtmlTableCell
        Dim typeCell As HtmlTableCell
        Dim parser As IParserAccessor = container
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(53672, 642, True))
        levelCell = Me.__BuildControl__control100()
        parser.AddParsedSubObject(levelCell)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                    "))
        typeCell = Me.__BuildControl__control101()
        parser.AddParsedSubObject(typeCell)
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(54314, 1320, True))
    End Sub

    ''' <summary>
    ''' Opens a table row and its first cell. The constructor arguments (2, 1) give two static
    ''' strings and one data-bound slot, rendered as static 0, then bound 0, then static 1. The row
    ''' number therefore lands inside the opening td.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control103() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                        <tr class=""TableData"">" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control103
        Return ctrl
    End Function

    ''' <summary>
    ''' Shows a one-based row number: ItemIndex 0 displays "1" and the third item (ItemIndex 2)
    ''' displays "3". The value comes from the index and not from the data, so the numbering follows
    ''' the order of the bound source. The cast of BindingContainer to RepeaterItem fails if this
    ''' control is used anywhere other than inside a repeater item.
    ''' </summary>
    Public Sub __DataBind__control103(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, System.Convert.ToString(container.ItemIndex + 1, CultureInfo.CurrentCulture))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control104() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthItemSlno"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control104
        Return ctrl
    End Function

    ''' <summary>
    ''' Copies DO_SLNO into the hidden field as its raw string. DataItem is indexed by column name
    ''' through late binding, so every data item must support a string-keyed default property, as a
    ''' DataRowView does. A DBNull value becomes an empty string through Convert.ToString.
    ''' </summary>
    Public Sub __DataBinding__control104(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("DO_SLNO"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control105() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' Closes the number cell and opens the name cell. word-break lets a long diagnosis name
        ' wrap inside the cell.
        ctrl.SetStaticString(0, vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td style='word-break: break-word;'>" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control105
        Return ctrl
    End Function

    ''' <summary>
    ''' HtmlEncode keeps markup characters in the stored name from becoming HTML: a name containing
    ''' "&lt;b&gt;" renders as the text "&amp;lt;b&amp;gt;". DBNull gives an empty cell.
    ''' </summary>
    Public Sub __DataBind__control105(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("DOC_DIAGNOSISNAME"), CultureInfo.CurrentCulture)))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control106() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidothDiagname"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control106
        Return ctrl
    End Function

    ''' <summary>
    ''' Keeps the unencoded diagnosis name in a hidden input, so the value posted back matches the
    ''' stored text and not its encoded display form.
    ''' </summary>
    Public Sub __DataBinding__control106(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("DOC_DIAGNOSISNAME"), CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' First level option, value "1". Because it is added first, the browser selects it by default
    ''' when nothing else sets the selection.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control109() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "1"
        item.Text = "Principal"
        Return item
    End Function

    ''' <summary>
    ''' Second level option, value "2".
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control110() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "2"
        item.Text = "Secondary"
        Return item
    End Function

    ''' <summary>
    ''' Level drop-down for one row. It has no DataBinding handler, so DON_LEVEL does not select an
    ''' option here; the stored level is kept only in the hidOthLevel hidden input built next to it.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control108() As HtmlSelect
        Dim ctrl As HtmlSelect = New HtmlSelect()
        ctrl.Name = "cmbOthLevel"
        ctrl.ID = "cmbOthLevel"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%")
        Dim firstItem As ListItem = Me.__BuildControl__control109()
        Dim secondItem As ListItem
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(firstItem)
        secondItem = Me.__BuildControl__control110()
        parser.AddParsedSubObject(secondItem)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control111() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthLevel"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control111
        Return ctrl
    End Function

    ''' <summary>
    ''' Copies DON_LEVEL raw into hidOthLevel. It holds the row's stored level, for example "2",
    ''' next to the drop-down whose own selection this code does not set.
    ''' </summary>
    Public Sub __DataBinding__control111(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("DON_LEVEL"), CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Row cell holding the level drop-down followed by its hidden value. The literal controls
    ''' between them only add whitespace to the output.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control107() As HtmlTableCell
        Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
        ctrl.TemplateControl = Me
        ctrl.ID = "tdOthLevel"
        Dim levelSelect As HtmlSelect
        Dim levelHidden As HtmlInputHidden
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                " & vbCrLf & "                                                                "))
        levelSelect = Me.__BuildControl__control108()
        parser.AddParsedSubObject(levelSelect)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        levelHidden = Me.__BuildControl__control111()
        parser.AddParsedSubObject(levelHidden)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
        Return ctrl
    End Function

    ''' <summary>
    ''' First type option, value "1", which the browser selects by default.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control114() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "1"
        item.Text = "Provisional"
        Return item
    End Function

    ''' <summary>
    ''' Second type option, value "2".
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control115() As ListItem
        Dim item As ListItem = New ListItem()
        item.Value = "2"
        item.Text = "Final"
        Return item
    End Function

    ''' <summary>
    ''' Type drop-down for one row, built the same way as the level drop-down. Its selection is not
    ''' bound to DON_TYPE here either.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control113() As HtmlSelect
        Dim ctrl As HtmlSelect = New HtmlSelect()
        ctrl.Name = "cmbOthType"
        ctrl.ID = "cmbOthType"
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%")
        Dim firstItem As ListItem = Me.__BuildControl__control114()
        Dim secondItem As ListItem
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(firstItem)
        secondItem = Me.__BuildControl__control115()
        parser.AddParsedSubObject(secondItem)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control116() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthType"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control116
        Return ctrl
    End Function

    ''' <summary>
    ''' Copies DON_TYPE raw into hidOthType, the only place in this code where the row's stored type
    ''' is kept.
    ''' </summary>
    Public Sub __DataBinding__control116(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("DON_TYPE"), CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Row cell holding the type drop-down and its hidden value, in the same child order as the
    ''' level cell.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control112() As HtmlTableCell
        Dim ctrl As HtmlTableCell = New HtmlTableCell("td")
        ctrl.TemplateControl = Me
        ctrl.ID = "tdOthType"
        Dim typeSelect As HtmlSelect
        Dim typeHidden As HtmlInputHidden
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                " & vbCrLf & "                                                                "))
        typeSelect = Me.__BuildControl__control113()
        parser.AddParsedSubObject(typeSelect)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                                "))
        typeHidden = Me.__BuildControl__control116()
        parser.AddParsedSubObject(typeHidden)
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                            "))
        Return ctrl
    End Function

    ''' <summary>
    ''' Opens the age cell. nowrap keeps the age value on one line.
    ''' </summary>
    <DebuggerNonUserCode()>
    Private Function __BuildControl__control117() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ctrl.SetStaticString(0, vbCrLf & "                                                            <td nowrap>" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control117
        Return ctrl
    End Function

    ''' <summary>
    ''' Shows DON_ATAGE HTML-encoded, and the raw copy goes into hidOthAtAge. A DBNull age gives an
    ''' empty cell.
    ''' </summary>
    Public Sub __DataBind__control117(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("DON_ATAGE"), CultureInfo.CurrentCulture)))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control118() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthAtAge"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control118
        Return ctrl
    End Function

    ''' <summary>
    ''' Raw DON_ATAGE for postback. The text comes from Convert.ToString with the current culture,
    ''' so a numeric value such as 2.5 may come out as "2,5" under a culture that uses a comma as
    ''' the decimal separator.
    ''' </summary>
    Public Sub __DataBinding__control118(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("DON_ATAGE"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control119() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' Closes the age cell and opens the cell that shows the age-type description.
        ctrl.SetStaticString(0, vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control119
        Return ctrl
    End Function

    ''' <summary>
    ''' Shows the HTML-encoded OthAtAgeTypeDesc. The source column name differs from the
    ''' DO_/DON_/DOC_ column names used elsewhere, so the bound data must supply this column under
    ''' exactly this name or the late-bound lookup fails.
    ''' </summary>
    Public Sub __DataBind__control119(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("OthAtAgeTypeDesc"), CultureInfo.CurrentCulture)))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control120() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthAtAgeTypeDesc"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control120
        Return ctrl
    End Function

    Public Sub __DataBinding__control120(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        ' Keeps the raw description for postback next to the visible encoded text.
        target.Value = System.Convert.ToString(container.DataItem("OthAtAgeTypeDesc"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control121() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthAtAgeType"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control121
        Return ctrl
    End Function

    Public Sub __DataBinding__control121(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        ' Stores DOC_ATAGETYPE with no visible counterpart in the row. The description is what the
        ' user sees, while this field keeps the raw value from that column.
        target.Value = System.Convert.ToString(container.DataItem("DOC_ATAGETYPE"), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control122() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthIsRemoved"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control122
        Return ctrl
    End Function

    ''' <summary>
    ''' A DBNull IsRemoved becomes "F"; any other value, for example "T", passes through as its
    ''' string. IIf evaluates both branches, so DataItem("IsRemoved") is read twice. A missing
    ''' column still throws, because the IsDBNull check reads it first. A value of Nothing is not
    ''' DBNull and becomes an empty string, not "F".
    ''' </summary>
    Public Sub __DataBinding__control122(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(IIf(IsDBNull(container.DataItem("IsRemoved")), "F", container.DataItem("IsRemoved")), CultureInfo.CurrentCulture)
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control123() As DataBoundLiteralControl
        Dim ctrl As DataBoundLiteralControl = New DataBoundLiteralControl(2, 1)
        ctrl.TemplateControl = Me
        ' Closes the description cell and opens the onset date cell. The row's closing markup is
        ' not added in this code.
        ctrl.SetStaticString(0, vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                ")
        ctrl.SetStaticString(1, vbCrLf & "                                                                ")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBind__control123
        Return ctrl
    End Function

    ''' <summary>
    ''' Shows DOD_ONSETDATE HTML-encoded. A DateTime value is formatted by the current culture, so
    ''' the same date can appear as day/month or month/day depending on the request's culture
    ''' settings.
    ''' </summary>
    Public Sub __DataBind__control123(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        container = CType(target.BindingContainer, RepeaterItem)
        target.SetDataBoundString(0, System.Web.HttpUtility.HtmlEncode(System.Convert.ToString(container.DataItem("DOD_ONSETDATE"), CultureInfo.CurrentCulture)))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control124() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidOthOnsetDate"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control124
        Return ctrl
    End Function

    ''' <summary>
    ''' Raw onset date string for postback. It is formatted the same way as the visible cell, so
    ''' code that parses it back gets a culture-dependent format and must parse it with that same
    ''' culture.
    ''' </summary>
    Public Sub __DataBinding__control124(ByVal sender As Object, ByVal e As EventArgs)
        Dim container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(container.DataItem("DOD_ONSETDATE"), CultureInfo.CurrentCulture)
    End Sub
End Class
End Namespace
