Option Strict On
Option Explicit On


Namespace ASP
Partial Public Class emr_consultdiagnosis_aspx
    Inherits Global.EMR_ConsultDiagnosis

    ''' <summary>
    ''' Builds the footer row of the other-diagnosis repeater, the repeater itself inside its update
    ''' panel, the page's form and its root control tree, and the page's start-up overrides. Each
    ''' builder creates one control, sets its attributes, and passes it to its parent through
    ''' IParserAccessor.AddParsedSubObject, so a parent builder calls its child builders in the
    ''' order the children appear. The footer template in __BuildControl__control140 is one row of
    ''' empty entry fields plus an AddRow image button, and none of those fields has a DataBinding
    ''' handler. __RenderConsultDiagnosis writes the form's children by position, so the order of
    ''' adds in __BuildControlConsultDiagnosis must match the indexes used there.
    ''' FrameworkInitialize sets the string resource, builds the tree and then turns on request
    ''' validation, in that order. This method builds the footer's age-unit select, which gets the
    ''' options from control152, control153 and control154 in that order.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control151() As Global.System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlSelect
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlSelect

        __ctrl.TemplateControl = Me
        __ctrl.Name = "cmbFooterOthAtagetype"
        __ctrl.ID = "cmbFooterOthAtagetype"
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "MROpt")
        Dim __ctrl2 As Global.System.Web.UI.WebControls.ListItem
        __ctrl2 = Me.__BuildControl__control152
        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__ctrl2)
        Dim __ctrl3 As Global.System.Web.UI.WebControls.ListItem
        __ctrl3 = Me.__BuildControl__control153
        __parser.AddParsedSubObject(__ctrl3)
        Dim __ctrl4 As Global.System.Web.UI.WebControls.ListItem
        __ctrl4 = Me.__BuildControl__control154
        __parser.AddParsedSubObject(__ctrl4)
        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control155() As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputText
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputText

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        ' No Name is set, so the posted field name is the control's UniqueID, which carries the
        ' footer item's naming prefix.
        __ctrl.ID = "txtFooterOthOnsetdate"
        ' Ten characters is exactly the length of a dd/MM/yyyy date, for example 31/12/2020.
        __ctrl.MaxLength = 10
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("class", "datepick")
        ' The readonly attribute stops typing in the browser, so the value can only be set by
        ' script. Unlike a disabled field, a readonly field still posts its value.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("readonly", "readonly")
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "text-align: left;")
        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control156() As Global.System.Web.UI.HtmlControls.HtmlInputText
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputText
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputText

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "text")
        ' For an HTML input control the Name setter has no effect and the getter returns UniqueID,
        ' so the posted name is the prefixed unique ID and not the literal txtFooterOthRank.
        __ctrl.Name = "txtFooterOthRank"
        __ctrl.ID = "txtFooterOthRank"
        ' As in the item row, numOnly only filters keypresses in the browser. Text pasted into the
        ' box is not filtered by it.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("onkeypress", "return numOnly(event);")
        __ctrl.Size = 3
        ' Three characters cap a rank of digits only at 999, the same limit the item row's
        ' textRank box uses.
        __ctrl.MaxLength = 3
        ' With autocomplete off, the browser does not offer earlier entries, which would otherwise
        ' go around the keypress filter.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("autocomplete", "off")
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 80%;")
        ' The pasteable attribute is written with an empty value. The server never reads it, so
        ' only client script can act on it.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("pasteable", "")
        Return __ctrl

    End Function

    ''' <summary>
    ''' The four status options below use the same one-letter values and texts as the item row's
    ''' cmbStatus, so a row added from the footer posts a code from that same set.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control158() As Global.System.Web.UI.WebControls.ListItem
        Dim __ctrl As Global.System.Web.UI.WebControls.ListItem
        __ctrl = New Global.System.Web.UI.WebControls.ListItem

        __ctrl.Value = "A"
        __ctrl.Text = "Active"

        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control159() As Global.System.Web.UI.WebControls.ListItem
        Dim __ctrl As Global.System.Web.UI.WebControls.ListItem
        __ctrl = New Global.System.Web.UI.WebControls.ListItem

        __ctrl.Value = "R"
        __ctrl.Text = "Resolved"

        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control160() As Global.System.Web.UI.WebControls.ListItem
        Dim __ctrl As Global.System.Web.UI.WebControls.ListItem
        __ctrl = New Global.System.Web.UI.WebControls.ListItem

        __ctrl.Value = "I"
        __ctrl.Text = "Inactive"

        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control161() As Global.System.Web.UI.WebControls.ListItem
        Dim __ctrl As Global.System.Web.UI.WebControls.ListItem
        __ctrl = New Global.System.Web.UI.WebControls.ListItem

        __ctrl.Value = "C"
        __ctrl.Text = "Cancelled"

        Return __ctrl

    End Function

    ''' <summary>
    ''' Builds the footer's status select. Unlike the item row's select, it has no itemStatus class,
    ''' so client code that selects on that class does not reach it.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control157() As Global.System.Web.UI.HtmlControls.HtmlSelect
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlSelect
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlSelect

        __ctrl.TemplateControl = Me
        __ctrl.Name = "cmbFooterOthStatus"
        __ctrl.ID = "cmbFooterOthStatus"
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "width: 98%")
        Dim __ctrl3 As Global.System.Web.UI.WebControls.ListItem
        ' Active is added first. Since no option is marked selected, the browser shows the first
        ' option, so a new row posts "A" unless the user picks another status.
        __ctrl3 = Me.__BuildControl__control158
        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl
        __parser.AddParsedSubObject(__ctrl3)
        Dim __ctrl4 As Global.System.Web.UI.WebControls.ListItem
        __ctrl4 = Me.__BuildControl__control159
        __parser.AddParsedSubObject(__ctrl4)
        Dim __ctrl5 As Global.System.Web.UI.WebControls.ListItem
        __ctrl5 = Me.__BuildControl__control160
        __parser.AddParsedSubObject(__ctrl5)
        Dim __ctrl6 As Global.System.Web.UI.WebControls.ListItem
        __ctrl6 = Me.__BuildControl__control161
        __parser.AddParsedSubObject(__ctrl6)
        Return __ctrl

    End Function

    ''' <summary>
    ''' The four resolved-detail hidden fields have no DataBinding handler. Each time the footer is
    ''' built they start with empty values, and they get values only from script or from a postback.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control162() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtFooterResolvedAtAge"
        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control163() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtFooterResolvedAtAgeType"
        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control164() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtFooterResolvedDate"
        Return __ctrl

    End Function

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control165() As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputHidden

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "hidden")
        __ctrl.ID = "txtFooterResolvedDr"
        Return __ctrl

    End Function

    ''' <summary>
    ''' The current-consult checkbox starts unchecked because nothing binds it. The tdOthCurrent
    ''' cell around it is plain markup, so the server cannot reach it as a control.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control166() As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

        __ctrl.TemplateControl = Me
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "checkbox")
        __ctrl.ID = "chkFooterOthCurrent"
        Return __ctrl

    End Function

    ''' <summary>
    ''' Builds the footer's add button. A click posts back, and inside a repeater template the
    ''' button's command bubbles up as the repeater's ItemCommand, carrying the CommandName AddRow.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControl__control167() As Global.System.Web.UI.WebControls.ImageButton
        Dim __ctrl As Global.System.Web.UI.WebControls.ImageButton
        __ctrl = New Global.System.Web.UI.WebControls.ImageButton

        __ctrl.TemplateControl = Me
        ' The skin is applied before any property is set, so the values set below override
        ' matching skin values, not the other way round.
        __ctrl.ApplyStyleSheetSkin(Me)
        ' The relative image path is resolved from this page's folder, because TemplateControl was
        ' set to this page first.
        __ctrl.ImageUrl = "../Img/OK.png"
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "padding: 2px")
        __ctrl.CommandName = "AddRow"
        __ctrl.CssClass = "NewButton"
        __ctrl.ID = "imgAddOth"
        __ctrl.ToolTip = "Add Item"
        Return __ctrl

    End Function

    ''' <summary>
    ''' Fills the footer template of rptOtherAdv. The repeater calls this once each time it creates
    ''' its footer item, so every control here is new and gets its ID inside that footer item.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control140(ByVal __ctrl As Global.System.Web.UI.Control)
        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl

        ' The opening markup of the footer table comes from the page's string resource by offset
        ' and length and is not held inline.
        __parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(55634, 283, True))
        Dim __ctrl3 As Global.System.Web.UI.HtmlControls.HtmlInputText
        __ctrl3 = Me.__BuildControl__control141
        __parser.AddParsedSubObject(__ctrl3)
        ' Inline literal text between the controls closes and opens the table cells, so every
        ' field ends up in its own td in the order added.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            "))
        Dim __ctrl5 As Global.System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl5 = Me.__BuildControl__control142
        __parser.AddParsedSubObject(__ctrl5)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            "))
        Dim __ctrl7 As Global.System.Web.UI.HtmlControls.HtmlTableCell
        __ctrl7 = Me.__BuildControl__control146
        __parser.AddParsedSubObject(__ctrl7)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim __ctrl9 As Global.System.Web.UI.HtmlControls.HtmlInputText
        __ctrl9 = Me.__BuildControl__control150
        __parser.AddParsedSubObject(__ctrl9)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim __ctrl11 As Global.System.Web.UI.HtmlControls.HtmlSelect
        __ctrl11 = Me.__BuildControl__control151
        __parser.AddParsedSubObject(__ctrl11)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim __ctrl13 As Global.System.Web.UI.HtmlControls.HtmlInputText
        __ctrl13 = Me.__BuildControl__control155
        __parser.AddParsedSubObject(__ctrl13)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim __ctrl15 As Global.System.Web.UI.HtmlControls.HtmlInputText
        __ctrl15 = Me.__BuildControl__control156
        __parser.AddParsedSubObject(__ctrl15)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td style=""text-align: center;"">" & vbCrLf & "                                                                "))
        Dim __ctrl17 As Global.System.Web.UI.HtmlControls.HtmlSelect
        __ctrl17 = Me.__BuildControl__control157
        __parser.AddParsedSubObject(__ctrl17)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        ' The four resolved-detail hidden fields sit in the same cell as the status select,
        ' straight after it.
        Dim __ctrl19 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl19 = Me.__BuildControl__control162
        __parser.AddParsedSubObject(__ctrl19)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl21 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl21 = Me.__BuildControl__control163
        __parser.AddParsedSubObject(__ctrl21)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl23 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl23 = Me.__BuildControl__control164
        __parser.AddParsedSubObject(__ctrl23)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                                "))
        Dim __ctrl25 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl25 = Me.__BuildControl__control165
        __parser.AddParsedSubObject(__ctrl25)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & "                                                            <td id=""tdOthCurrent"" style=""text-align: center;"">" & vbCrLf & "                                                                "))
        Dim __ctrl27 As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
        __ctrl27 = Me.__BuildControl__control166
        __parser.AddParsedSubObject(__ctrl27)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                            </td>" & vbCrLf & vbCrLf & "                                                            <td>" & vbCrLf & "                                                                "))
        Dim __ctrl29 As Global.System.Web.UI.WebControls.ImageButton
        __ctrl29 = Me.__BuildControl__control167
        __parser.AddParsedSubObject(__ctrl29)
        ' The last literal closes the footer row and its table, so the header template has to open
        ' a table that this footer closes.
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "                                                            </td>" & vbCrLf & "                                                        </tr>" & vbCrLf & "                                                        </table>" & vbCrLf & "                                                    "))

    End Sub

    ''' <summary>
    ''' Builds the other-diagnosis repeater. Its header, item and footer each use their own builder,
    ''' and the builder runs again every time that template is instantiated.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlrptOtherAdv() As Global.System.Web.UI.WebControls.Repeater
        Dim __ctrl As Global.System.Web.UI.WebControls.Repeater
        __ctrl = New Global.System.Web.UI.WebControls.Repeater

        ' The page field is set before the templates, so page code that reads rptOtherAdv gets
        ' this same instance.
        Me.rptOtherAdv = __ctrl
        __ctrl.HeaderTemplate = New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control99))
        __ctrl.ItemTemplate = New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control102))
        ' The footer template is the entry row built by __BuildControl__control140.
        __ctrl.FooterTemplate = New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control140))
        __ctrl.ID = "rptOtherAdv"
        Return __ctrl

    End Function

    ''' <summary>
    ''' Builds the dvRptOthr div that wraps the repeater, with whitespace literals on each side.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControldvRptOthr() As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlGenericControl("div")

        ' The div is stored in the page's dvRptOthr field so page code can reach it directly.
        Me.dvRptOthr = __ctrl
        __ctrl.TemplateControl = Me
        __ctrl.ID = "dvRptOthr"
        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl

        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                " & vbCrLf & "                                                "))
        Dim __ctrl4 As Global.System.Web.UI.WebControls.Repeater
        __ctrl4 = Me.__BuildControlrptOtherAdv
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                                " & vbCrLf & "                                            "))
        Return __ctrl

    End Function

    ''' <summary>
    ''' Fills UpdatePanel5's content template with the dvRptOthr div. This puts the repeater inside
    ''' the panel's refreshable area.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControl__control98(ByVal __ctrl As Global.System.Web.UI.Control)
        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl

        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                            "))
        Dim __ctrl3 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        __ctrl3 = Me.__BuildControldvRptOthr
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "                                        "))

    End Sub

    ''' <summary>
    ''' Builds UpdatePanel5. Its content, the other-diagnosis repeater, can be replaced during a
    ''' partial postback without reloading the page.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlUpdatePanel5() As Global.System.Web.UI.UpdatePanel
        Dim __ctrl As Global.System.Web.UI.UpdatePanel
        __ctrl = New Global.System.Web.UI.UpdatePanel

        Me.UpdatePanel5 = __ctrl
        __ctrl.ContentTemplate = New Global.System.Web.UI.CompiledTemplateBuilder(New Global.System.Web.UI.BuildTemplateMethod(AddressOf Me.__BuildControl__control98))
        __ctrl.ID = "UpdatePanel5"
        ' In Conditional mode the panel is refreshed only when a postback comes from its own
        ' content or triggers, or when Update is called. A partial postback for another panel
        ' leaves this repeater as it is.
        __ctrl.UpdateMode = Global.System.Web.UI.UpdatePanelUpdateMode.Conditional
        Return __ctrl

    End Function

    ''' <summary>
    ''' Builds the Save button. It is created with no server click handler attached, so any handling
    ''' of its click has to be wired up by other code.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlbtSave() As Global.System.Web.UI.WebControls.Button
        Dim __ctrl As Global.System.Web.UI.WebControls.Button
        __ctrl = New Global.System.Web.UI.WebControls.Button

        Me.btSave = __ctrl
        ' The skin is applied first so that the ID, class, text and style set afterwards win over
        ' the skin.
        __ctrl.ApplyStyleSheetSkin(Me)
        __ctrl.ID = "btSave"
        __ctrl.CssClass = "NewButton MrdRights"
        __ctrl.Text = "Save & Continue [Alt+S]"
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("Style", "min-width: 90px; height: 30px;")
        ' With submit behaviour off, the button renders as a plain button that posts back through
        ' the page's postback script. Pressing Enter in a text box therefore does not submit
        ' through this button.
        __ctrl.UseSubmitBehavior = False
        Return __ctrl

    End Function

    ''' <summary>
    ''' Builds btnDSUser, a plain HTML button with no server event, hidden by inline style.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlbtnDSUser() As Global.System.Web.UI.HtmlControls.HtmlInputButton
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlInputButton
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlInputButton

        Me.btnDSUser = __ctrl
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("type", "button")
        __ctrl.ID = "btnDSUser"
        ' Because of display: none the button takes no space and cannot be clicked, so only script
        ' that looks it up by ID can use it.
        CType(__ctrl, Global.System.Web.UI.IAttributeAccessor).SetAttribute("style", "display: none;")
        Return __ctrl

    End Function

    ''' <summary>
    ''' Builds the page form. The order of AddParsedSubObject calls below sets each child's index in
    ''' Controls, from 0 for ScriptManager1 up to 19 for btnDSUser.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function __BuildControlConsultDiagnosis() As Global.System.Web.UI.HtmlControls.HtmlForm
        Dim __ctrl As Global.System.Web.UI.HtmlControls.HtmlForm
        __ctrl = New Global.System.Web.UI.HtmlControls.HtmlForm

        Me.ConsultDiagnosis = __ctrl
        __ctrl.ID = "ConsultDiagnosis"
        Dim __ctrl1 As Global.System.Web.UI.ScriptManager
        ' The ScriptManager is the first child, ahead of every UpdatePanel in the form, because an
        ' UpdatePanel needs a ScriptManager on the page.
        __ctrl1 = Me.__BuildControlScriptManager1
        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl

        __parser.AddParsedSubObject(__ctrl1)
        Dim __ctrl2 As Global.System.Web.UI.UpdateProgress
        __ctrl2 = Me.__BuildControlupdateProgress1
        __parser.AddParsedSubObject(__ctrl2)
        Dim __ctrl3 As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
        __ctrl3 = Me.__BuildControlchkDispAll
        __parser.AddParsedSubObject(__ctrl3)
        Dim __ctrl4 As Global.System.Web.UI.UpdatePanel
        __ctrl4 = Me.__BuildControlupdPanel1
        __parser.AddParsedSubObject(__ctrl4)
        Dim __ctrl5 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl5 = Me.__BuildControlhdnverify
        __parser.AddParsedSubObject(__ctrl5)
        Dim __ctrl6 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl6 = Me.__BuildControlhdnChangedRptr
        __parser.AddParsedSubObject(__ctrl6)
        Dim __ctrl7 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl7 = Me.__BuildControlhdnOthRownum
        __parser.AddParsedSubObject(__ctrl7)
        Dim __ctrl8 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl8 = Me.__BuildControlhdnOthInsertstatus
        __parser.AddParsedSubObject(__ctrl8)
        Dim __ctrl9 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl9 = Me.__BuildControlhdnPreviousSelect
        __parser.AddParsedSubObject(__ctrl9)
        Dim __ctrl10 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl10 = Me.__BuildControlhdnOthPreviousSelect
        __parser.AddParsedSubObject(__ctrl10)
        Dim __ctrl11 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl11 = Me.__BuildControlhdnPreviousSelectItem
        __parser.AddParsedSubObject(__ctrl11)
        Dim __ctrl12 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl12 = Me.__BuildControlhdnOthPreviousSelectItem
        __parser.AddParsedSubObject(__ctrl12)
        Dim __ctrl13 As Global.System.Web.UI.UpdatePanel
        __ctrl13 = Me.__BuildControlUpdatePanelResolve
        __parser.AddParsedSubObject(__ctrl13)
        Dim __ctrl14 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
        __ctrl14 = Me.__BuildControlDivTemp
        __parser.AddParsedSubObject(__ctrl14)
        Dim __ctrl15 As Global.System.Web.UI.HtmlControls.HtmlInputButton
        __ctrl15 = Me.__BuildControlbtAddTemp
        __parser.AddParsedSubObject(__ctrl15)
        Dim __ctrl16 As Global.System.Web.UI.HtmlControls.HtmlTextArea
        __ctrl16 = Me.__BuildControltxtOtherDiagnosis
        __parser.AddParsedSubObject(__ctrl16)
        Dim __ctrl17 As Global.System.Web.UI.HtmlControls.HtmlInputHidden
        __ctrl17 = Me.__BuildControlhdnRptSrc
        __parser.AddParsedSubObject(__ctrl17)
        Dim __ctrl18 As Global.System.Web.UI.UpdatePanel
        __ctrl18 = Me.__BuildControlUpdatePanel5
        __parser.AddParsedSubObject(__ctrl18)
        Dim __ctrl19 As Global.System.Web.UI.WebControls.Button
        __ctrl19 = Me.__BuildControlbtSave
        __parser.AddParsedSubObject(__ctrl19)
        Dim __ctrl20 As Global.System.Web.UI.HtmlControls.HtmlInputButton
        __ctrl20 = Me.__BuildControlbtnDSUser
        __parser.AddParsedSubObject(__ctrl20)
        ' With a render delegate set, the form does not render its children itself.
        ' __RenderConsultDiagnosis writes them and the static markup between them.
        __ctrl.SetRenderMethodDelegate(New Global.System.Web.UI.RenderMethod(AddressOf Me.__RenderConsultDiagnosis))
        Return __ctrl

    End Function

    ''' <summary>
    ''' Writes the form's content by rendering Controls(0) to Controls(19) in turn, with inline text
    ''' or resource blocks between them. If a child is added, removed or moved in
    ''' __BuildControlConsultDiagnosis, these indexes shift and the wrong control renders at each
    ''' place.
    ''' </summary>
    Private Sub __RenderConsultDiagnosis(ByVal __w As Global.System.Web.UI.HtmlTextWriter, ByVal parameterContainer As Global.System.Web.UI.Control)

        __w.Write(vbCrLf & "        &nbsp;&nbsp;&nbsp;" & vbCrLf & "    ")
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "        ")
        parameterContainer.Controls(1).RenderControl(__w)
        ' Static markup that is too long to hold inline is written from the page's string resource
        ' by offset and length, between chkDispAll and updPanel1.
        Me.WriteUTF8ResourceString(__w, 55917, 1707, True)
        parameterContainer.Controls(2).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 57624, 443, True)
        parameterContainer.Controls(3).RenderControl(__w)
        __w.Write(vbCrLf & "                    </div>" & vbCrLf & "                </div>" & vbCrLf & "                ")
        ' Indexes 4 to 11 are the eight hidden fields, written one per line in the order they were
        ' added.
        parameterContainer.Controls(4).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(5).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(6).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(7).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(8).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(9).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(10).RenderControl(__w)
        __w.Write(vbCrLf & "                ")
        parameterContainer.Controls(11).RenderControl(__w)
        __w.Write(vbCrLf & vbCrLf & "                ")
        parameterContainer.Controls(12).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 58067, 614, True)
        parameterContainer.Controls(13).RenderControl(__w)
        __w.Write(vbCrLf & "                                    ")
        parameterContainer.Controls(14).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 58681, 646, True)
        parameterContainer.Controls(15).RenderControl(__w)
        __w.Write(vbCrLf & "                                    ")
        parameterContainer.Controls(16).RenderControl(__w)
        __w.Write(vbCrLf & "                                    ")
        parameterContainer.Controls(17).RenderControl(__w)
        Me.WriteUTF8ResourceString(__w, 59327, 564, True)

        ' Request looks CallFrom up in the query string, form, cookies and server variables in
        ' turn. If CallFrom is missing, Request returns Nothing, and VB compares Nothing as an
        ' empty string, so the block is written. Only the value InsuranceDL leaves it out.
        If Request("CallFrom") <> "InsuranceDL" Then
            Me.WriteUTF8ResourceString(__w, 59891, 300, True)
        End If

        ' The Save button is written after the conditional block, followed by the hidden btnDSUser
        ' button.
        parameterContainer.Controls(18).RenderControl(__w)
        __w.Write(vbCrLf & "            ")
        parameterContainer.Controls(19).RenderControl(__w)
        __w.Write(vbCrLf & "        </div>" & vbCrLf & "    ")

    End Sub

    ''' <summary>
    ''' Builds the page's root content: the doctype and html literal, the head from
    ''' __BuildControl__control2, the body literal, the form and the closing tags.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub __BuildControlTree(ByVal __ctrl As emr_consultdiagnosis_aspx)
        ' The culture is set before any control is built, so everything created below is built
        ' under the culture the page chose.
        Me.InitializeCulture()

        Dim __parser As Global.System.Web.UI.IParserAccessor = __ctrl

        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE HTML PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
        Dim __ctrl3 As Global.System.Web.UI.HtmlControls.HtmlHead
        __ctrl3 = Me.__BuildControl__control2
        __parser.AddParsedSubObject(__ctrl3)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
        Dim __ctrl4 As Global.System.Web.UI.HtmlControls.HtmlForm
        __ctrl4 = Me.__BuildControlConsultDiagnosis
        __parser.AddParsedSubObject(__ctrl4)
        __parser.AddParsedSubObject(New Global.System.Web.UI.LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
    End Sub

    ''' <summary>
    ''' Runs once per request, before the page's life cycle begins.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        ' The string resource is registered before the tree is built. The resource-based literals
        ' and the resource writes in the render method read from it, so building the tree first
        ' would leave them without a source.
        Me.SetStringResourcePointer(__stringResource, 0)
        Me.__BuildControlTree(Me)
        ' Registers the files this page depends on, so that a change to any of them makes the page
        ' be rebuilt.
        Me.AddWrappedFileDependencies(__fileDependencies)
        ' Turns on validation of the form, query string and cookies. Validation takes effect when
        ' a collection is first read, which includes Request("CallFrom") during rendering, and
        ' unsafe-looking input then throws HttpRequestValidationException.
        Me.Request.ValidateInput()
    End Sub

    ''' <summary>
    ''' Returns a fixed value that identifies this page type. The page framework uses it when
    ''' checking view state on postback, so a changed value makes earlier view state fail that
    ''' check.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function GetTypeHashCode() As Integer
        Return -625208918
    End Function

    ''' <summary>
    ''' Adds nothing of its own. The base Page.ProcessRequest runs the full page life cycle,
    ''' starting with FrameworkInitialize.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Sub ProcessRequest(ByVal context As Global.System.Web.HttpContext)
        MyBase.ProcessRequest(context)
    End Sub

End Class
End Namespace
