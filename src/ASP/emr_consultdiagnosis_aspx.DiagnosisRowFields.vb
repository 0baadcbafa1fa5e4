' Builds the per-row controls of a repeater template for a list of diagnoses and fills them from
' each row's data item. Each __BuildControl__ function creates one HTML control, sets its ID and
' attributes, and attaches a DataBinding handler. When the repeater binds, each handler casts the
' control's BindingContainer to RepeaterItem, reads one named field from Container.DataItem and
' writes it out as a string. The visible controls are a rank text box, a status select, a
' current-consultation check box and a literal that shows age and onset. A run of hidden inputs
' carries the row's codes and flags, plus copies of the visible values, so they post back with the
' form. The select's builder calls the four ListItem builders itself, so its options exist before
' the select is returned.
Imports Microsoft.VisualBasic
Imports System.Globalization
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Partial Public Class emr_consultdiagnosis_aspx
    Inherits Global.EMR_ConsultDiagnosis

    ''' <summary>
    ''' Fills a literal that mixes fixed markup with three bound slots. SetDataBoundString replaces
    ''' the slot at the given index and leaves the fixed text between slots alone. This handler runs
    ''' once per repeater item during binding. If the literal sits outside a RepeaterItem, the cast
    ''' of BindingContainer throws InvalidCastException.
    ''' </summary>
    Public Sub __DataBind__control29(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' Indexes 0, 1 and 2 fill the bound segments of this literal: age, age unit, then onset
        ' date.
        target.SetDataBoundString(0, System.Convert.ToString(Container.DataItem("Atage"), CultureInfo.CurrentCulture))
        ' Convert.ToString with CurrentCulture formats numbers and dates by the request culture,
        ' so a decimal age of 2.5 shows as "2,5" under a culture that uses a decimal comma. A
        ' DBNull field gives an empty slot rather than an exception.
        target.SetDataBoundString(1, System.Convert.ToString(Container.DataItem("AtAgeTypeDesc"), CultureInfo.CurrentCulture))
        ' The onset date arrives as dd/MM/yyyy text, so the culture leaves it as it is.
        target.SetDataBoundString(2, System.Convert.ToString(Container.DataItem("OnsetDate"), CultureInfo.CurrentCulture))
    End Sub

    ''' <summary>
    ''' Builds the editable rank box for one row. Only the DataBinding handler is attached here, so
    ''' the box gets its value when the repeater item is data-bound, not when it is created.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control30() As HtmlInputText
        Dim ctrl As HtmlInputText = New HtmlInputText()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "text")
        ctrl.Name = "txtRank"
        ' The ID is textRank, not txtRank, because the hidden field built in
        ' __BuildControl__control48 already uses txtRank in the same repeater item. Two equal IDs
        ' in one RepeaterItem make ASP.NET throw when a control of the item is found by ID.
        ctrl.ID = "textRank"
        ' The handler returns numOnly's result, so a false result from that script cancels the
        ' keystroke.
        CType(ctrl, IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
        ' Size sets the visible width in characters and MaxLength caps input at three characters,
        ' so a rank tops out at 999 if only digits get through. The inline 80% width set below
        ' takes precedence over Size for layout.
        ctrl.Size = 3
        ctrl.MaxLength = 3
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 80%;")
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control30
        Return ctrl
    End Function

    ''' <summary>
    ''' Shows the row's Rank in the editable box. The hidden txtRank of the same item is bound from
    ''' the same field, so both start with identical text.
    ''' </summary>
    Public Sub __DataBinding__control30(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputText = CType(sender, HtmlInputText)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("Rank"), CultureInfo.CurrentCulture)
    End Sub

    ''' <summary>
    ''' Each of the four ListItem builders returns one status option. Its Value is the single-letter
    ''' code that posts back and its Text is what the user sees, so choosing Resolved posts R.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control32() As ListItem
        Dim ctrl As ListItem = New ListItem()
        ctrl.Value = "A"
        ctrl.Text = "Active"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control33() As ListItem
        Dim ctrl As ListItem = New ListItem()
        ctrl.Value = "R"
        ctrl.Text = "Resolved"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control34() As ListItem
        Dim ctrl As ListItem = New ListItem()
        ctrl.Value = "I"
        ctrl.Text = "Inactive"
        Return ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control35() As ListItem
        Dim ctrl As ListItem = New ListItem()
        ctrl.Value = "C"
        ctrl.Text = "Cancelled"
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the status select. It has no DataBinding handler, so binding does not pick an option
    ''' here; the row's stored Status reaches the item only through the hidden txtStatus.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control31() As HtmlSelect
        Dim ctrl As HtmlSelect = New HtmlSelect()
        ctrl.TemplateControl = Me
        ctrl.Name = "cmbStatus"
        ctrl.ID = "cmbStatus"
        ' RepeaterItem is a naming container, so the rendered id gets a per-item prefix, and the
        ' shared itemStatus class is the one hook common to every row's select.
        CType(ctrl, IAttributeAccessor).SetAttribute("class", "itemStatus")
        CType(ctrl, IAttributeAccessor).SetAttribute("style", "width: 98%")
        Dim item1 As ListItem = Me.__BuildControl__control32()
        Dim item2, item3, item4 As ListItem
        ' Items are appended in parse order, so the options render as Active, Resolved, Inactive,
        ' Cancelled. rptItemSelection_ItemDataBound selects the row's status from txtStatus.
        Dim parser As IParserAccessor = ctrl
        ' HtmlSelect takes ListItem sub-objects and adds each to its Items collection; an object
        ' of another type is rejected with an exception.
        parser.AddParsedSubObject(item1)
        item2 = Me.__BuildControl__control33()
        parser.AddParsedSubObject(item2)
        item3 = Me.__BuildControl__control34()
        parser.AddParsedSubObject(item3)
        item4 = Me.__BuildControl__control35()
        parser.AddParsedSubObject(item4)
        Return ctrl
    End Function

    ''' <summary>
    ''' Builds the current-consultation check box; only its checked state is set from data, and no
    ''' Value is assigned.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control36() As HtmlInputCheckBox
        Dim ctrl As HtmlInputCheckBox = New HtmlInputCheckBox()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "checkbox")
        ctrl.ID = "chkCurrent"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control36
        Return ctrl
    End Function

    Public Sub __DataBinding__control36(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' The box is checked only when CURCONSULT compares equal to "Y"; "N", an empty string or
        ' any other value leaves it unchecked. The comparison is late-bound because DataItem is
        ' typed Object. IIf evaluates both constant branches, and CBool turns the chosen Object
        ' back into a Boolean.
        target.Checked = CBool(IIf(Container.DataItem("CURCONSULT") = "Y", True, False))
    End Sub

    ''' <summary>
    ''' The hidden inputs from here on share one pattern: a fixed ID, type hidden, and a DataBinding
    ''' handler that copies one field into Value so that field travels with the form on postback.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control37() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnCdSlno"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control37
        Return ctrl
    End Function

    Public Sub __DataBinding__control37(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' CD_SLNO goes out as text: an integer key of 42 becomes "42", and a DBNull key becomes an
        ' empty string, which code reading the postback has to allow for.
        target.Value = System.Convert.ToString(Container.DataItem("CD_SLNO"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control38() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtDiagnosis"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control38
        Return ctrl
    End Function

    ''' <summary>
    ''' Carries the diagnosis description. The control is named txtDiagnosis but the field is
    ''' ICD_DESC, so lookups by ID and by column use different names.
    ''' </summary>
    Public Sub __DataBinding__control38(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("ICD_DESC"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control39() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtICD"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control39
        Return ctrl
    End Function

    Public Sub __DataBinding__control39(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' Carries the ICD code for the row alongside the description held in txtDiagnosis.
        target.Value = System.Convert.ToString(Container.DataItem("ICD_CODE"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control40() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtLevel"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control40
        Return ctrl
    End Function

    Public Sub __DataBinding__control40(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' A numeric level goes through the same current-culture conversion; for non-negative whole
        ' numbers the text is the same in every culture.
        target.Value = System.Convert.ToString(Container.DataItem("ICD_LEVEL"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control41() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtType"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control41
        Return ctrl
    End Function

    Public Sub __DataBinding__control41(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' ICD_TYPE is copied as-is; no mapping or validation happens on the server side here.
        target.Value = System.Convert.ToString(Container.DataItem("ICD_TYPE"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control42() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtIcdVersion"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control42
        Return ctrl
    End Function

    Public Sub __DataBinding__control42(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' Keeps the ICD version with the code, so the pair posted back still identifies which code
        ' set the code came from.
        target.Value = System.Convert.ToString(Container.DataItem("ICD_VERSION"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control43() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnICDExcluded"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control43
        Return ctrl
    End Function

    Public Sub __DataBinding__control43(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' Like hidSaved and hdnRemoved, this flag is sent as its plain string form; a Boolean
        ' would render as "True" or "False", not as 1 or Y.
        target.Value = System.Convert.ToString(Container.DataItem("IcdExcluded"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control44() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "TxtCatCode"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control44
        Return ctrl
    End Function

    Public Sub __DataBinding__control44(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' Carries the diagnosis category code from DGCAT_CODE under the ID TxtCatCode, whose
        ' leading capital differs from the other txt IDs.
        target.Value = System.Convert.ToString(Container.DataItem("DGCAT_CODE"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control45() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hidSaved"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control45
        Return ctrl
    End Function

    Public Sub __DataBinding__control45(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' Saved and Removed are written as their string form. DBNull becomes an empty string, so
        ' client code sees "" rather than a false value for rows that hold no value there.
        target.Value = System.Convert.ToString(Container.DataItem("Saved"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control46() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "hdnRemoved"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control46
        Return ctrl
    End Function

    ''' <summary>
    ''' Uses the same string conversion as hidSaved. If Removed is Boolean, True renders as "True"
    ''' in every culture, so script comparing it must use that exact text.
    ''' </summary>
    Public Sub __DataBinding__control46(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("Removed"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control47() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtAtage"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control47
        Return ctrl
    End Function

    ''' <summary>
    ''' Duplicates the age shown in the literal so the value posts back. Both go through the same
    ''' current-culture conversion, so the hidden and visible text match.
    ''' </summary>
    Public Sub __DataBinding__control47(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("Atage"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control48() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtRank"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control48
        Return ctrl
    End Function

    ''' <summary>
    ''' Keeps the Rank as bound next to the editable textRank, so after a postback the item still
    ''' carries the value it was rendered with, even if the visible box was changed.
    ''' </summary>
    Public Sub __DataBinding__control48(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("Rank"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control49() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtOnsetdate"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control49
        Return ctrl
    End Function

    ''' <summary>
    ''' Reads Onsetdate, while the literal reads OnsetDate. Both reach one column only if the data
    ''' item's field lookup ignores case, as DataRowView lookups on a DataTable do by default.
    ''' </summary>
    Public Sub __DataBinding__control49(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        ' This hidden copy holds the same dd/MM/yyyy text as the visible onset text; Save parses
        ' it with that format.
        target.Value = System.Convert.ToString(Container.DataItem("Onsetdate"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control50() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtAtageType"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control50
        Return ctrl
    End Function

    ''' <summary>
    ''' Carries the age-unit code from Atagetype. txtAtageTypeDesc below carries its display text,
    ''' and the literal shows only that description.
    ''' </summary>
    Public Sub __DataBinding__control50(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("Atagetype"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control51() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtAtageTypeDesc"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control51
        Return ctrl
    End Function

    ''' <summary>
    ''' Holds the same AtAgeTypeDesc text that fills slot 1 of the literal, so the unit's label
    ''' posts back together with its code.
    ''' </summary>
    Public Sub __DataBinding__control51(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("AtAgeTypeDesc"), CultureInfo.CurrentCulture)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control52() As HtmlInputHidden
        Dim ctrl As HtmlInputHidden = New HtmlInputHidden()
        ctrl.TemplateControl = Me
        CType(ctrl, IAttributeAccessor).SetAttribute("type", "hidden")
        ctrl.ID = "txtStatus"
        AddHandler ctrl.DataBinding, AddressOf Me.__DataBinding__control52
        Return ctrl
    End Function

    Public Sub __DataBinding__control52(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Container As RepeaterItem
        Dim target As HtmlInputHidden = CType(sender, HtmlInputHidden)
        Container = CType(target.BindingContainer, RepeaterItem)
        target.Value = System.Convert.ToString(Container.DataItem("Status"), CultureInfo.CurrentCulture)
    End Sub

End Class
End Namespace
