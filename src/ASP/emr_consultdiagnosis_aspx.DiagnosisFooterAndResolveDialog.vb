Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class emr_consultdiagnosis_aspx
    Inherits Global.EMR_ConsultDiagnosis


    ''' <summary>
    ''' Fourth and last option of cmbStatus, added after Active, Resolved and Inactive. The form
    ''' posts the Value letter C, not the word Cancelled, so server code that compares a status has
    ''' to test the letter.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control85() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem


        __ctrl.Value = "C"
        __ctrl.Text = "Cancelled"
        Return __ctrl
    End Function

    ''' <summary>
    ''' Status dropdown in the footer's add row. Its options come from four builders, in the order
    ''' Active (A), Resolved (R), Inactive (I) and Cancelled (C). A single select with nothing
    ''' chosen posts its first option, so a new entry defaults to A. Nothing is data-bound here, so
    ''' after a postback the control shows whatever was last posted.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control81() As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlSelect

        __ctrl = New System.Web.UI.HtmlControls.HtmlSelect


        ' Setting TemplateControl to the page makes relative paths and template lookups from this
        ' control resolve against the page, even though the control lives inside the repeater's
        ' footer item.
        __ctrl.TemplateControl = Me
        __ctrl.Name = "cmbStatus"
        __ctrl.ID = "cmbStatus"
        ' SetAttribute through IAttributeAccessor stores the style in the Attributes collection,
        ' which renders it verbatim on the select tag. The server does not parse or check it.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 98%")

        Dim __ctrl1 As System.Web.UI.WebControls.ListItem
        Dim __ctrl2 As System.Web.UI.WebControls.ListItem
        Dim __ctrl3 As System.Web.UI.WebControls.ListItem
        Dim __ctrl4 As System.Web.UI.WebControls.ListItem
        Dim __parser As System.Web.UI.IParserAccessor

        ' AddParsedSubObject on an HtmlSelect takes ListItem objects and appends them to Items.
        ' The order of the calls below is therefore the order of the options in the list and the
        ' index each one gets.
        __parser = __ctrl

        __ctrl1 = Me.__BuildControl__control82()
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control83()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control84()
        __parser.AddParsedSubObject(__ctrl3)
        __ctrl4 = Me.__BuildControl__control85()
        __parser.AddParsedSubObject(__ctrl4)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Hidden footer field for the resolved age of the entry being added. The per-row
    ''' hdnResolvedAtAge in the item template has a DataBinding handler, but this field has none, so
    ''' it is empty on each build and holds only what the client writes into it before posting. It
    ''' is a different control from txtResolvedAtage in the resolve dialog; the two IDs differ only
    ''' in letter case.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control86() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtResolvedAtAge"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Carries the unit letter for the new entry's resolved age, alongside txtResolvedAtAge. It
    ''' starts empty on each build.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control87() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtResolvedAtAgeType"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Holds the resolved date for the entry being added. Like the other footer hidden fields,
    ''' nothing in this builder gives it a value.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control88() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtResolvedDate"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Footer counterpart of the row field that is bound from RESOLVEDDOCODE. It starts empty and
    ''' gets a value only from posted data.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control89() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtResolvedDr"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Current flag for the new entry. No Checked value is set, so it renders unchecked, and on
    ''' postback an absent form value reads as unchecked.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control90() As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputCheckBox

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputCheckBox


        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "checkbox")
        __ctrl.ID = "chkCurrent"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Add button of the footer row. An ImageButton submits the form, and its command bubbles
    ''' through the footer item to the repeater's ItemCommand under the name AddRow. No
    ''' CommandArgument is set, so the event arguments do not identify the new entry, and the
    ''' handler has to read the footer controls instead.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control91() As System.Web.UI.WebControls.ImageButton
        Dim __ctrl As System.Web.UI.WebControls.ImageButton

        __ctrl = New System.Web.UI.WebControls.ImageButton


        __ctrl.TemplateControl = Me
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ImageUrl = "../Img/OK.png"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 2px; margin-top: 3px")
        __ctrl.CommandName = "AddRow"
        ' The MrdRights class also appears on the row delete button and on the footer's diagnosis
        ' and ICD inputs. Keep the marker consistent across them when changing it.
        __ctrl.CssClass = "NewButton MrdRights MRadd"
        __ctrl.ID = "imgAdd"
        __ctrl.ToolTip = "Add Item"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Builds the repeater's footer, which holds the add-row controls for a new diagnosis. Each
    ''' child is appended straight into the footer item with no whitespace literals between them, so
    ''' the Controls indexes run 0 to 16 in call order: 0 txtDiagnosis, 1 txtIcdVersion, 2 txtICD, 3
    ''' tdFooterLevel, 4 tdFooterType, 5 Chkverify, 6 txtAtage, 7 cmbAtagetype, 8 txtOnsetdate, 9
    ''' txtRank, 10 cmbStatus, 11 to 14 the four resolution hidden fields, 15 chkCurrent and 16
    ''' imgAdd. __Render__control58 depends on exactly these positions.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control58(ByVal __ctrl As System.Web.UI.Control)

        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl5 As System.Web.UI.HtmlControls.HtmlTableCell
        Dim __ctrl6 As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl7 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl8 As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl9 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl10 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl11 As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl12 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl13 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl14 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl15 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl16 As System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl17 As System.Web.UI.WebControls.ImageButton
        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        __ctrl1 = Me.__BuildControl__control59()
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control60()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control61()
        __parser.AddParsedSubObject(__ctrl3)
        ' Indexes 3 and 4 are table cells that render their own td tags, so the render method
        ' writes no cell markup around them.
        __ctrl4 = Me.__BuildControl__control62()
        __parser.AddParsedSubObject(__ctrl4)
        __ctrl5 = Me.__BuildControl__control66()
        __parser.AddParsedSubObject(__ctrl5)
        __ctrl6 = Me.__BuildControl__control73()
        __parser.AddParsedSubObject(__ctrl6)
        __ctrl7 = Me.__BuildControl__control74()
        __parser.AddParsedSubObject(__ctrl7)
        __ctrl8 = Me.__BuildControl__control75()
        __parser.AddParsedSubObject(__ctrl8)
        __ctrl9 = Me.__BuildControl__control79()
        __parser.AddParsedSubObject(__ctrl9)
        __ctrl10 = Me.__BuildControl__control80()
        __parser.AddParsedSubObject(__ctrl10)
        __ctrl11 = Me.__BuildControl__control81()
        __parser.AddParsedSubObject(__ctrl11)
        __ctrl12 = Me.__BuildControl__control86()
        __parser.AddParsedSubObject(__ctrl12)
        __ctrl13 = Me.__BuildControl__control87()
        __parser.AddParsedSubObject(__ctrl13)
        __ctrl14 = Me.__BuildControl__control88()
        __parser.AddParsedSubObject(__ctrl14)
        __ctrl15 = Me.__BuildControl__control89()
        __parser.AddParsedSubObject(__ctrl15)
        __ctrl16 = Me.__BuildControl__control90()
        __parser.AddParsedSubObject(__ctrl16)
        __ctrl17 = Me.__BuildControl__control91()
        __parser.AddParsedSubObject(__ctrl17)
        ' From here on, the footer renders only through __Render__control58. The row and cell tags
        ' it writes exist only in that method, not as child controls, so no control lookup can
        ' find them.
        __ctrl.SetRenderMethodDelegate(New System.Web.UI.RenderMethod(AddressOf Me.__Render__control58))

    End Sub

    ''' <summary>
    ''' Writes the footer as one table row, interleaving fixed markup with the children at indexes 0
    ''' to 16. In order, the cells are: an empty leading cell; the diagnosis text with its version
    ''' field; the ICD code; the level and type cells; the optional verify cell; age; unit; onset
    ''' date; rank; status together with the four resolution fields; the current checkbox; and the
    ''' add button.
    ''' </summary>
    Private Sub __Render__control58(ByVal __w As System.Web.UI.HtmlTextWriter, ByVal parameterContainer As System.Web.UI.Control)

        __w.Write(vbCrLf & "                                        <tr class=""TableData"">" & vbCrLf & _
                "                                            <td></td>" & vbCrLf & _
                "                                            <td>" & vbCrLf & _
                "                                                ")
        ' Controls(0) and Controls(1) share one cell, so the hidden version field sits next to the
        ' diagnosis text it belongs to.
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(1).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td>" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(2).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            ")
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & "                                            ")
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & "                                            ")
        ' This is the same test the item template's render method uses, so the verify column is
        ' present or absent in the data rows and in the footer together, and the cells stay
        ' aligned. hdnverify is built with the value "0", so the column appears only when the
        ' posted or server-set value is "1".
        If Request("Cmodule") <> "WI" AndAlso hdnverify.Value = "1" Then
            __w.Write(vbCrLf & "                                            <td id=""tdverify"">" & vbCrLf & _
                    "                                                ")
            ' When this branch is skipped, Chkverify is still in the footer's Controls at index 5.
            ' Only its markup is missing, so the indexes after it do not shift.
            parameterContainer.Controls(5).RenderControl(__w)
            __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                    "                                            ")
        End If
        __w.Write(vbCrLf & "                                            <td>" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td>" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td>" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td>" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(9).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td>" & vbCrLf & _
                "                                                ")
        ' Indexes 10 to 14 share one cell: the status dropdown, followed by the four resolution
        ' fields. Those fields render as hidden inputs and take no visible space.
        parameterContainer.Controls(10).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(12).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(13).RenderControl(__w)
        __w.Write(vbCrLf & "                                                ")
        parameterContainer.Controls(14).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td id=""tdCurrent"" style=""text-align: center;"">" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(15).RenderControl(__w)
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                            <td style=""text-align: center;"">" & vbCrLf & _
                "                                                ")
        parameterContainer.Controls(16).RenderControl(__w)
        ' The footer closes both the row and the table, so the table tag has to be opened by
        ' markup rendered before the items. Without this closing tag the table is left
        ' unterminated.
        __w.Write(vbCrLf & "                                            </td>" & vbCrLf & _
                "                                        </tr>" & vbCrLf & _
                "                                        </table>" & vbCrLf & _
                "                                    ")

    End Sub

    ''' <summary>
    ''' Creates the diagnosis repeater and stores it in the page's rptItemSelection field, so
    ''' code-behind works on this same instance. The repeater calls each template builder when it
    ''' creates its items: the header once, the item template once per data row, and the footer once
    ''' after the last row.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlrptItemSelection() As System.Web.UI.WebControls.Repeater
        Dim __ctrl As System.Web.UI.WebControls.Repeater

        __ctrl = New System.Web.UI.WebControls.Repeater


        Me.rptItemSelection = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.HeaderTemplate = New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControl__control13)
        __ctrl.ItemTemplate = New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControl__control16)
        ' The footer template, built by __BuildControl__control58, holds the add-row controls. It
        ' has no data-binding handlers, so nothing from the data source reaches it.
        __ctrl.FooterTemplate = New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControl__control58)
        __ctrl.ID = "rptItemSelection"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Page-level hidden field inside updPanel1's content. It has no initial value, so it is empty
    ''' on each request until post data loads.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnDOB() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnDOB = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnDOB"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Same shape as hdnDOB: an empty hidden field assigned to a page field, so that server code
    ''' can read what the client posted.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnInsertstatus() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnInsertstatus = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnInsertstatus"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnRownum() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnRownum = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnRownum"

        Return __ctrl
    End Function

    ''' <summary>
    ''' hidDiagCount starts at "0" on every build. On postback, the posted value replaces it when
    ''' post data loads, so server code sees the client's count, or "0" on a first request.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhidDiagCount() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hidDiagCount = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hidDiagCount"
        __ctrl.Value = "0"

        Return __ctrl
    End Function

    ''' <summary>
    ''' The button renders with type button, so clicking it does not submit the form by itself, and
    ''' display none keeps it out of view. It stays in the markup, so script can still find it by
    ''' its ID.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnAddExcludedMeds() As System.Web.UI.HtmlControls.HtmlInputButton
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputButton

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputButton


        Me.btnAddExcludedMeds = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
        __ctrl.ID = "btnAddExcludedMeds"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "display: none")

        Return __ctrl
    End Function

    ''' <summary>
    ''' The ID is spelled hdnExclueICDVerified, and anything that looks the field up must use that
    ''' exact spelling.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnExclueICDVerified() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnExclueICDVerified = __ctrl
        __ctrl.TemplateControl = Me
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnExclueICDVerified"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Content template of updPanel1. A whitespace literal comes before each control, so the
    ''' controls sit at odd positions in this container: the repeater is at index 3, not 1. The last
    ''' child is a block of static markup read from the page's resource, not a literal string.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control12(ByVal __ctrl As System.Web.UI.Control)

        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl2 As System.Web.UI.WebControls.Repeater
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl5 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl6 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl7 As System.Web.UI.HtmlControls.HtmlInputButton
        Dim __ctrl8 As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl1 = Me.__BuildControlhdnChanged()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl2 = Me.__BuildControlrptItemSelection()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl3 = Me.__BuildControlhdnDOB()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl4 = Me.__BuildControlhdnInsertstatus()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl5 = Me.__BuildControlhdnRownum()
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl6 = Me.__BuildControlhidDiagCount()
        __parser.AddParsedSubObject(__ctrl6)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl7 = Me.__BuildControlbtnAddExcludedMeds()
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                "))
        __ctrl8 = Me.__BuildControlhdnExclueICDVerified()
        __parser.AddParsedSubObject(__ctrl8)
        ' The two numbers locate the markup block within the page's resource, and True marks that
        ' block as ASCII-only. They must stay in step with that resource and are not values to
        ' edit by hand.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(50686, 1729, True))

    End Sub

    ''' <summary>
    ''' Async postback trigger for updPanel1: a Click on btSave refreshes the panel. The control ID
    ''' is resolved when the trigger initializes, and if no control with the ID btSave can be found,
    ''' the page throws at runtime.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control93() As System.Web.UI.AsyncPostBackTrigger
        Dim __ctrl As System.Web.UI.AsyncPostBackTrigger

        __ctrl = New System.Web.UI.AsyncPostBackTrigger


        __ctrl.ControlID = "btSave"
        __ctrl.EventName = "Click"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control92(ByVal __ctrl As System.Web.UI.UpdatePanelTriggerCollection)

        Dim __ctrl1 As System.Web.UI.AsyncPostBackTrigger

        __ctrl1 = Me.__BuildControl__control93()
        __ctrl.Add(__ctrl1)

    End Sub

    ''' <summary>
    ''' updPanel1 wraps the repeater and the hidden fields around it, so a partial refresh
    ''' re-renders all of them together.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlupdPanel1() As System.Web.UI.UpdatePanel
        Dim __ctrl As System.Web.UI.UpdatePanel

        __ctrl = New System.Web.UI.UpdatePanel


        Me.updPanel1 = __ctrl
        __ctrl.ContentTemplate = New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControl__control12)
        __ctrl.ID = "updPanel1"
        ' In Conditional mode, an async postback refreshes this panel only when one of its own
        ' controls or a registered trigger caused it, or when server code calls Update. Other
        ' async postbacks leave the browser's current markup for it in place.
        __ctrl.UpdateMode = System.Web.UI.UpdatePanelUpdateMode.Conditional
        ' Triggers are added through a helper that builds each trigger and appends it to the
        ' collection; here that is the single btSave trigger.
        Me.__BuildControl__control92(__ctrl.Triggers)

        Return __ctrl
    End Function

    ''' <summary>
    ''' hdnverify decides whether the verify column is rendered in the rows and in the footer. It
    ''' starts at "0" on each build, so the column stays hidden unless the posted or server-set
    ''' value is "1".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnverify() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnverify = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnverify"
        __ctrl.Value = "0"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Page-level hidden field with no initial value. It gets a value only from posted data or from
    ''' server code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnChangedRptr() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnChangedRptr = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnChangedRptr"

        Return __ctrl
    End Function

    ''' <summary>
    ''' hdnOthRownum and the fields that follow form pairs with hdnRownum, hdnInsertstatus,
    ''' hdnPreviousSelect and hdnPreviousSelectItem. Each one is empty on each build and holds what
    ''' the client posted.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnOthRownum() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnOthRownum = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnOthRownum"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnOthInsertstatus() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnOthInsertstatus = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnOthInsertstatus"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnPreviousSelect() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnPreviousSelect = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnPreviousSelect"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnOthPreviousSelect() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnOthPreviousSelect = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnOthPreviousSelect"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Unlike the hidden fields inside updPanel1's template, this group sets no TemplateControl.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnPreviousSelectItem() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnPreviousSelectItem = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnPreviousSelectItem"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlhdnOthPreviousSelectItem() As System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputHidden


        Me.hdnOthPreviousSelectItem = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "hdnOthPreviousSelectItem"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Close button of the resolve dialog. As an ImageButton it submits the form when clicked, so
    ''' closing goes through a postback, made asynchronous with partial rendering because the button
    ''' sits inside UpdatePanelResolve. No CommandName is set, so a server handler would use its
    ''' Click event rather than a repeater command.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlbtnResolveclose() As System.Web.UI.WebControls.ImageButton
        Dim __ctrl As System.Web.UI.WebControls.ImageButton

        __ctrl = New System.Web.UI.WebControls.ImageButton


        Me.btnResolveclose = __ctrl
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ImageUrl = "../img/cross_close.png"
        __ctrl.ID = "btnResolveclose"
        __ctrl.ToolTip = "Close"
        ' Absolute positioning takes the button out of the heading's text flow, so the heading
        ' text is not pushed aside by it.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("Style", "margin-top: 2px; position: absolute; width: 22px; height: 20px; right: 1px;")

        Return __ctrl
    End Function

    ''' <summary>
    ''' Age-at-resolution input of the dialog. Like the row age field, it takes at most three
    ''' characters, so 0 to 999 in the unit chosen in cmbResolvedAtagetype. It is a page field,
    ''' separate from the footer's hidden txtResolvedAtAge.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtResolvedAtage() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputText


        Me.txtResolvedAtage = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.Name = "txtResolvedAtage"
        __ctrl.ID = "txtResolvedAtage"
        ' numOnly must be defined by script on the page. If it is missing, the keypress handler
        ' throws, returns nothing, and the key goes through unfiltered.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
        __ctrl.MaxLength = 3
        __ctrl.Size = 3
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        ' pasteable renders as an empty attribute. It means nothing in HTML itself, so it has an
        ' effect only where page script or styles look for it.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("pasteable", "")

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control95() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem


        __ctrl.Value = "D"
        __ctrl.Text = "Days"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control96() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem


        __ctrl.Value = "M"
        __ctrl.Text = "Months"

        Return __ctrl
    End Function

    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControl__control97() As System.Web.UI.WebControls.ListItem
        Dim __ctrl As System.Web.UI.WebControls.ListItem

        __ctrl = New System.Web.UI.WebControls.ListItem


        __ctrl.Value = "Y"
        __ctrl.Text = "Years"

        Return __ctrl
    End Function

    ''' <summary>
    ''' Unit selector for the resolved age. It uses the same D, M, Y letters in the same order as
    ''' the footer's cmbAtagetype, so Days is what posts when nothing is chosen, and values from the
    ''' two controls can be compared directly.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlcmbResolvedAtagetype() As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlSelect

        __ctrl = New System.Web.UI.HtmlControls.HtmlSelect


        Me.cmbResolvedAtagetype = __ctrl
        __ctrl.Name = "cmbResolvedAtagetype"
        __ctrl.ID = "cmbResolvedAtagetype"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "MROpt")

        Dim __ctrl1 As System.Web.UI.WebControls.ListItem
        Dim __ctrl2 As System.Web.UI.WebControls.ListItem
        Dim __ctrl3 As System.Web.UI.WebControls.ListItem
        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        __ctrl1 = Me.__BuildControl__control95()
        __parser.AddParsedSubObject(__ctrl1)
        __ctrl2 = Me.__BuildControl__control96()
        __parser.AddParsedSubObject(__ctrl2)
        __ctrl3 = Me.__BuildControl__control97()
        __parser.AddParsedSubObject(__ctrl3)

        Return __ctrl
    End Function

    ''' <summary>
    ''' Resolved-date input of the dialog, set up like the footer's onset date: readonly with the
    ''' datepick class, so the user fills it through the picker and the value is still posted.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControltxtResolvedate() As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlInputText

        __ctrl = New System.Web.UI.HtmlControls.HtmlInputText


        Me.txtResolvedate = __ctrl
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        __ctrl.ID = "txtResolvedate"
        __ctrl.MaxLength = 10
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "datepick")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: left;")

        Return __ctrl
    End Function

    ''' <summary>
    ''' The resolve dialog. It is built with display none and a fixed position 30% from the top and
    ''' 33% from the left, so it stays hidden until script changes its display, and then it floats
    ''' over the page regardless of scrolling. Its children alternate static markup with the close
    ''' button, the age input, the unit select and the date input, in that order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControldivResolve() As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim __ctrl As System.Web.UI.HtmlControls.HtmlGenericControl

        __ctrl = New System.Web.UI.HtmlControls.HtmlGenericControl("div")


        Me.divResolve = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "divResolve"
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("class", "LGShadow LGBorder")
        ' z-index 1 raises the dialog only above content with no stacking order of its own;
        ' elements with a higher z-index can still cover it.
        CType(__ctrl, System.Web.UI.IAttributeAccessor).SetAttribute("style", "position: fixed; top: 30%; left: 33%; display: none; z-index: 1; width: 23%; vertical-align: middle; border: 5px solid;")

        Dim __ctrl1 As System.Web.UI.WebControls.ImageButton
        Dim __ctrl2 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl3 As System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl4 As System.Web.UI.HtmlControls.HtmlInputText
        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        ' This literal opens divHeading and writes the title but does not close the div. The
        ' markup that follows the close button has to supply the closing tag for the heading to
        ' contain the button.
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                            <div id=""divHeading"" class=""divHeadings"" style=""width: 96%"">" & vbCrLf & "                                Resolved Details" & vbCrLf & _
                    "                                "))
        __ctrl1 = Me.__BuildControlbtnResolveclose()
        __parser.AddParsedSubObject(__ctrl1)
        ' The static blocks written between the inputs come from the page's resource by offset and
        ' length, like the block at the end of updPanel1's content.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(52415, 512, True))
        __ctrl2 = Me.__BuildControltxtResolvedAtage()
        __parser.AddParsedSubObject(__ctrl2)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        __ctrl3 = Me.__BuildControlcmbResolvedAtagetype()
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(52927, 328, True))
        __ctrl4 = Me.__BuildControltxtResolvedate()
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(53255, 417, True))

        Return __ctrl
    End Function

    ''' <summary>
    ''' Content template of UpdatePanelResolve: only the dialog, between two whitespace literals, so
    ''' divResolve is Controls(1) of the template container.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Sub __BuildControl__control94(ByVal __ctrl As System.Web.UI.Control)

        Dim __ctrl1 As System.Web.UI.HtmlControls.HtmlGenericControl
        Dim __parser As System.Web.UI.IParserAccessor

        __parser = __ctrl

        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                        "))
        __ctrl1 = Me.__BuildControldivResolve()
        __parser.AddParsedSubObject(__ctrl1)
        __parser.AddParsedSubObject(New System.Web.UI.LiteralControl(vbCrLf & "                    "))

    End Sub

    ''' <summary>
    ''' UpdatePanelResolve sets no UpdateMode, so it keeps the default Always and is re-rendered on
    ''' every async postback from the page, including a btSave click aimed at updPanel1. Unless
    ''' server code changes the dialog's style, a re-render brings back display none and hides a
    ''' dialog that script had opened.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Private Function __BuildControlUpdatePanelResolve() As System.Web.UI.UpdatePanel
        Dim __ctrl As System.Web.UI.UpdatePanel

        __ctrl = New System.Web.UI.UpdatePanel


        Me.UpdatePanelResolve = __ctrl
        __ctrl.ContentTemplate = New System.Web.UI.CompiledTemplateBuilder(AddressOf Me.__BuildControl__control94)
        __ctrl.ID = "UpdatePanelResolve"

        Return __ctrl
    End Function

End Class
End Namespace
