Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Partial Public Class emr_consultdiagnosis_aspx
        Inherits Global.EMR_ConsultDiagnosis
        Implements System.Web.SessionState.IRequiresSessionState

        ''' <summary>
        ''' Shared across every instance of the page, so the resource read and the dependency list
        ''' below are built only by the first constructor call that finds this flag False; later
        ''' instances reuse the stored values.
        ''' </summary>
        Private Shared __initialized As Boolean
        Private Shared __stringResource As Object
        Private Shared __fileDependencies As Object

        <System.Diagnostics.DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            ' The app-relative path is set on each instance before any shared setup, so every page
            ' object reports the same virtual path whether or not it ran the one-time block.
            Me.AppRelativeVirtualPath = "~/EMR/ConsultDiagnosis.aspx"
            ' One-time setup: the page's string resource and its two file dependencies, the markup
            ' file and its code file, are kept in shared fields; the flag is set last, after both
            ' fields are filled.
            If Not emr_consultdiagnosis_aspx.__initialized Then
                emr_consultdiagnosis_aspx.__stringResource = Me.ReadStringResource()
                Dim dependencies(1) As String
                dependencies(0) = "~/EMR/ConsultDiagnosis.aspx"
                dependencies(1) = "~/EMR/ConsultDiagnosis.aspx.vb"
                emr_consultdiagnosis_aspx.__fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                emr_consultdiagnosis_aspx.__initialized = True
            End If
            ' This runs on every construction, outside the one-time block, so each request through
            ' this page gets the same very large script timeout.
            Me.Server.ScriptTimeout = 30000000
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of Page_ methods by name, so page event
        ''' handlers only run if they are attached explicitly.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlMeta
            Dim meta As New HtmlMeta()
            ' The attribute is set through IAttributeAccessor because HtmlMeta exposes Content as
            ' a property but http-equiv only as a raw attribute.
            CType(meta, IAttributeAccessor).SetAttribute("http-equiv", "Content-Type")
            meta.Content = "text/html; charset=utf-8"
            Return meta
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlTitle
            Dim title As New HtmlTitle()
            Dim parser As IParserAccessor = title
            ' The title text is added as a parsed child literal rather than through the Text
            ' property, so it renders as the element's inner content.
            parser.AddParsedSubObject(New LiteralControl("Diagnosis"))
            Return title
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/NSStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRStyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control8() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control9() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/jquery.datetimepicker.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        ''' <summary>
        ''' Builds the head element. The order of the AddParsedSubObject calls fixes the child
        ''' indexes that __Render__control2 relies on: 0 meta, 1 title, 2 to 7 the six stylesheet
        ''' links in the order added.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim meta As HtmlMeta = Me.__BuildControl__control3()
            Dim title As HtmlTitle
            Dim link1, link2, link3, link4, link5, link6 As HtmlLink
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(meta)
            title = Me.__BuildControl__control4()
            parser.AddParsedSubObject(title)
            link1 = Me.__BuildControl__control5()
            parser.AddParsedSubObject(link1)
            link2 = Me.__BuildControl__control6()
            parser.AddParsedSubObject(link2)
            link3 = Me.__BuildControl__control7()
            parser.AddParsedSubObject(link3)
            link4 = Me.__BuildControl__control8()
            parser.AddParsedSubObject(link4)
            link5 = Me.__BuildControl__control9()
            parser.AddParsedSubObject(link5)
            link6 = Me.__BuildControl__control10()
            parser.AddParsedSubObject(link6)
            ' With a render delegate set, the head no longer renders its children by itself;
            ' __Render__control2 decides where each child goes between the literal script tags.
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control2))
            Return head
        End Function

        ''' <summary>
        ''' Writes the head by interleaving child controls with literal text and slices of the UTF-8
        ''' string resource. Each slice starts where the previous one ended: 0+443=443,
        ''' 443+1685=2128, 2128+2668=4796, 4796+801=5597, 5597+5831=11428, 11428+272=11700,
        ''' 11700+1886=13586, 13586+1138=14724 and 14724+34429=49153, where __Render__control13
        ''' picks up.
        ''' </summary>
        Private Sub __Render__control2(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            ' Indexes 0 and 1 are the meta and title; adding, removing or reordering head children
            ' in __BuildControl__control2 shifts these indexes and puts the wrong element in each
            ' slot.
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            ' The jQuery script is written after the title and before the first three stylesheets,
            ' so anything later in the head that uses jQuery finds it already loaded.
            __w.Write(vbCrLf & vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery-1.9.0.js""></script>" & vbCrLf & "    ")
            parameterContainer.Controls(2).RenderControl(__w)
            parameterContainer.Controls(3).RenderControl(__w)
            parameterContainer.Controls(4).RenderControl(__w)
            ' Writes resource bytes 0 to 442 between the third and fourth stylesheet links.
            Me.WriteUTF8ResourceString(__w, 0, 443, True)
            parameterContainer.Controls(5).RenderControl(__w)
            parameterContainer.Controls(6).RenderControl(__w)
            __w.Write(vbCrLf & "    <script src=""../jqueryui/js/jquery.datetimepicker.js"" type=""text/javascript""></script>" & vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/date.js""></script>" & vbCrLf & "    ")
            parameterContainer.Controls(7).RenderControl(__w)
            ' This literal ends inside an opened single-quoted JavaScript string within pageLoad,
            ' so the next write supplies the body of that string.
            __w.Write(vbCrLf & "    <script src=""../jqueryui/js/jquery.maskedinput.js"" type=""text/javascript""></script>" & vbCrLf & vbCrLf & "    <script type=""text/javascript"">" & vbCrLf & vbCrLf & "        function pageLoad(sender, args) {" & vbCrLf & "            if ('")
            ' Request values are JavaScript-string-encoded because each lands inside a
            ' single-quoted script literal; a missing query or form key gives Nothing, which is
            ' written as an empty string.
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("CallFrom")))
            Me.WriteUTF8ResourceString(__w, 443, 1685, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 2128, 2668, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("TabularOtherAdv")))
            Me.WriteUTF8ResourceString(__w, 4796, 801, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("TabularOtherAdv")))
            Me.WriteUTF8ResourceString(__w, 5597, 5831, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("Pt_No")))
            ' Between the Pt_No and VisitNo values this closes one quoted literal, joins the text
            ' &VisitNo= and reopens a literal, building a query string in the browser such as
            ' Pt_No value then &VisitNo= value then &DoCode= value.
            __w.Write("' + ""&VisitNo="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("VisitNo")))
            __w.Write("' + ""&DoCode="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            ' The 272-byte slice from offset 11428 sits between two identical Pt_No, VisitNo and
            ' DoCode sequences, so both script spots receive the same three request values.
            Me.WriteUTF8ResourceString(__w, 11428, 272, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("Pt_No")))
            __w.Write("' + ""&VisitNo="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("VisitNo")))
            __w.Write("' + ""&DoCode="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            Me.WriteUTF8ResourceString(__w, 11700, 1886, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("CallFrom")))
            Me.WriteUTF8ResourceString(__w, 13586, 1138, True)
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("DoCode")))
            ' The last and largest slice, 34429 bytes from offset 14724, finishes the head script
            ' block; its end offset 49153 is where the column-header render method continues.
            Me.WriteUTF8ResourceString(__w, 14724, 34429, True)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlScriptManager1() As ScriptManager
            Dim manager As New ScriptManager()
            ' The new control is also stored in the page field, so code-behind can reach the
            ' ScriptManager by name once the tree is built.
            Me.ScriptManager1 = manager
            manager.ID = "ScriptManager1"
            Return manager
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control11(ByVal __ctrl As Control)
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                    Working...Please Wait..." & vbCrLf & "                </div>" & vbCrLf & "            "))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlupdateProgress1() As UpdateProgress
            Dim progress As New UpdateProgress()
            Me.updateProgress1 = progress
            ' The progress template is compiled into a delegate; each time the UpdateProgress
            ' instantiates it, __BuildControl__control11 adds the "Working...Please Wait..." block
            ' to the container it is handed.
            progress.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf Me.__BuildControl__control11))
            progress.ID = "updateProgress1"
            Return progress
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlchkDispAll() As HtmlInputCheckBox
            ' Stored in the chkDispAll field and named chkDispAll, so its posted value can be read
            ' on the server under that name.
            Dim box As New HtmlInputCheckBox()
            Me.chkDispAll = box
            CType(box, IAttributeAccessor).SetAttribute("type", "checkbox")
            box.Name = "chkDispAll"
            box.ID = "chkDispAll"
            ' Starts checked, so on a first render without posted data the box shows as ticked.
            box.Checked = True
            Return box
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControlhdnChanged() As HtmlInputHidden
            Dim hidden As New HtmlInputHidden()
            ' Kept in the page field so code-behind can read or set the hidden value across
            ' postbacks.
            Me.hdnChanged = hidden
            hidden.TemplateControl = Me
            CType(hidden, IAttributeAccessor).SetAttribute("type", "hidden")
            hidden.ID = "hdnChanged"
            Return hidden
        End Function

        ''' <summary>
        ''' Header cell with ID thLevel, 7% wide, labelled Level; __BuildControl__control15 builds
        ''' the matching Type header the same way.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control14() As HtmlTableCell
            Dim cell As New HtmlTableCell("th")
            cell.TemplateControl = Me
            cell.ID = "thLevel"
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 7%;")
            cell.Align = "left"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Level"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control15() As HtmlTableCell
            Dim cell As New HtmlTableCell("th")
            cell.TemplateControl = Me
            cell.ID = "thType"
            CType(cell, IAttributeAccessor).SetAttribute("style", "width: 7%;")
            cell.Align = "left"
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl("Type"))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Sub __BuildControl__control13(ByVal __ctrl As Control)
            ' Fills a template container with the Level header at child index 0 and the Type
            ' header at index 1, then hands rendering to __Render__control13, which reads them by
            ' those indexes.
            Dim levelCell As HtmlTableCell = Me.__BuildControl__control14()
            Dim typeCell As HtmlTableCell
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(levelCell)
            typeCell = Me.__BuildControl__control15()
            parser.AddParsedSubObject(typeCell)
            __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__Render__control13))
        End Sub

        ''' <summary>
        ''' Renders the header row: resource bytes 49153 to 49813, the two header cells, an optional
        ''' Verify header, then bytes 49814 to 50685.
        ''' </summary>
        Private Sub __Render__control13(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            Me.WriteUTF8ResourceString(__w, 49153, 661, True)
            parameterContainer.Controls(0).RenderControl(__w)
            __w.Write(vbCrLf & "                                                    ")
            parameterContainer.Controls(1).RenderControl(__w)
            __w.Write(vbCrLf & "                                                    ")
            ' Checked at render time, so the Verify column header appears only when Cmodule is not
            ' "WI" and the hidden verify value is "1"; a missing Cmodule is Nothing, which VB
            ' compares as an empty string, so it counts as not "WI".
            If Me.Request("Cmodule") <> "WI" AndAlso Me.hdnverify.Value = "1" Then
                __w.Write(vbCrLf & "                                                    <th style='width: 5%' id=""thverify"" align=""left"">Verify</th>" & vbCrLf & "                                                    ")
            End If
            ' The next slice starts at 49153+661=49814, right after the preceding one, so the
            ' resource is read as one contiguous run.
            Me.WriteUTF8ResourceString(__w, 49814, 872, True)
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control17() As DataBoundLiteralControl
            ' Three static strings and two data-bound strings render alternately: static 0, bound
            ' 0, static 1, bound 1, static 2; the row opens a table row, fills the first cell with
            ' the row number and the second with the description, then opens a third cell.
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                        <tr class=""TableData"">" & vbCrLf & "                                            <td align=""center"">" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                ")
            ' The bound strings are filled only when DataBinding fires on this literal inside a
            ' RepeaterItem; without a DataBind call they stay empty.
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control17
            Return literal
        End Function

        Public Sub __DataBind__control17(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' ItemIndex is zero-based, so the first item shows 1, the second 2, and so on,
            ' formatted with the current culture.
            literal.SetDataBoundString(0, System.Convert.ToString(container.ItemIndex + 1, System.Globalization.CultureInfo.CurrentCulture))
            ' ICD_DESC fills the second cell; a missing column in the data item throws during
            ' binding.
            literal.SetDataBoundString(1, System.Convert.ToString(container.DataItem("ICD_DESC"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control18() As HtmlImage
            Dim image As New HtmlImage()
            image.TemplateControl = Me
            CType(image, IAttributeAccessor).SetAttribute("class", "Favourites")
            image.ID = "imgFav"
            CType(image, IAttributeAccessor).SetAttribute("style", "float: right; cursor: pointer;")
            AddHandler image.DataBinding, AddressOf Me.__DataBinding__control18
            Return image
        End Function

        ''' <summary>
        ''' Sets the favourite icon per row from the bound item: the ICD code and version go into
        ''' data attributes, and the favourite flag picks the value of data-fav, the image and the
        ''' tooltip together.
        ''' </summary>
        Public Sub __DataBinding__control18(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim image As HtmlImage = CType(sender, HtmlImage)
            Dim container As RepeaterItem = CType(image.BindingContainer, RepeaterItem)
            CType(image, IAttributeAccessor).SetAttribute("data-icdcode", System.Convert.ToString(container.DataItem("ICD_CODE"), System.Globalization.CultureInfo.CurrentCulture))
            CType(image, IAttributeAccessor).SetAttribute("data-ver", System.Convert.ToString(container.DataItem("ICD_VERSION"), System.Globalization.CultureInfo.CurrentCulture))
            ' data-fav is "1" only when the favourite value equals "Y"; any other value, including
            ' "N", gives "0".
            CType(image, IAttributeAccessor).SetAttribute("data-fav", System.Convert.ToString(IIf(container.DataItem("favourite") = "Y", "1", "0"), System.Globalization.CultureInfo.CurrentCulture))
            ' The same "Y" test picks the filled or empty favourite image, so the picture and
            ' data-fav agree for a given row.
            image.Src = System.Convert.ToString(IIf(container.DataItem("Favourite") = "Y", "../Img/AddFavorite.png", "../Img/NotInFavorite.png"), System.Globalization.CultureInfo.CurrentCulture)
            CType(image, IAttributeAccessor).SetAttribute("title", System.Convert.ToString(IIf(container.DataItem("Favourite") = "Y", "Click to Remove from favourites", "Click to Add to favourites"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control19() As DataBoundLiteralControl
            ' Same three-static, two-bound layout as __BuildControl__control17: bound 0 is an
            ' optional excluded-code icon, bound 1 the ICD code, and the last static string closes
            ' the table cell.
            Dim literal As New DataBoundLiteralControl(3, 2)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                            </td>" & vbCrLf & "                                            ")
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control19
            Return literal
        End Function

        Public Sub __DataBind__control19(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim literal As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            Dim container As RepeaterItem = CType(literal.BindingContainer, RepeaterItem)
            ' When IcdExcluded is not "Y" the bound string is empty, so no icon markup is written
            ' for that row.
            literal.SetDataBoundString(0, System.Convert.ToString(IIf(container.DataItem("IcdExcluded") = "Y", "<img src='../Img/minus.png' style='float:right' title='Excluded ICD'>", ""), System.Globalization.CultureInfo.CurrentCulture))
            literal.SetDataBoundString(1, System.Convert.ToString(container.DataItem("ICD_CODE"), System.Globalization.CultureInfo.CurrentCulture))
        End Sub

        ''' <summary>
        ''' Principal and Secondary use values "1" and "2"; the Provisional and Final items of the
        ''' type list reuse those same values, so posted values have meaning only together with the
        ''' list they came from.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control22() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Principal"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control23() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Secondary"
            Return item
        End Function

        ''' <summary>
        ''' The level list is built with Principal first, so Principal is selected by default when
        ''' nothing else is chosen.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control21() As HtmlSelect
            Dim selectBox As New HtmlSelect()
            selectBox.Name = "cmbLevel"
            selectBox.ID = "cmbLevel"
            CType(selectBox, IAttributeAccessor).SetAttribute("style", "width: 98%")
            Dim principalItem As ListItem = Me.__BuildControl__control22()
            Dim secondaryItem As ListItem
            Dim parser As IParserAccessor = selectBox
            parser.AddParsedSubObject(principalItem)
            secondaryItem = Me.__BuildControl__control23()
            parser.AddParsedSubObject(secondaryItem)
            Return selectBox
        End Function

        ''' <summary>
        ''' Table cell tdLevel wrapping the level list between whitespace literals;
        ''' __BuildControl__control24 builds tdType around the type list the same way.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control20() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            cell.ID = "tdLevel"
            Dim selectBox As HtmlSelect
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            selectBox = Me.__BuildControl__control21()
            parser.AddParsedSubObject(selectBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return cell
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control26() As ListItem
            Dim item As New ListItem()
            item.Value = "1"
            item.Text = "Provisional"
            Return item
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control27() As ListItem
            Dim item As New ListItem()
            item.Value = "2"
            item.Text = "Final"
            Return item
        End Function

        ''' <summary>
        ''' The type list is built with Provisional first, so Provisional is selected by default.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control25() As HtmlSelect
            Dim selectBox As New HtmlSelect()
            selectBox.Name = "cmbType"
            selectBox.ID = "cmbType"
            CType(selectBox, IAttributeAccessor).SetAttribute("style", "width: 98%")
            Dim provisionalItem As ListItem = Me.__BuildControl__control26()
            Dim finalItem As ListItem
            Dim parser As IParserAccessor = selectBox
            parser.AddParsedSubObject(provisionalItem)
            finalItem = Me.__BuildControl__control27()
            parser.AddParsedSubObject(finalItem)
            Return selectBox
        End Function

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control24() As HtmlTableCell
            Dim cell As New HtmlTableCell("td")
            cell.TemplateControl = Me
            cell.ID = "tdType"
            Dim selectBox As HtmlSelect
            Dim parser As IParserAccessor = cell
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                "))
            selectBox = Me.__BuildControl__control25()
            parser.AddParsedSubObject(selectBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                            "))
            Return cell
        End Function

        ''' <summary>
        ''' Per-row verify checkbox; it has no name and is not stored in a page field, so each row's
        ''' instance is reached through its repeater item.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control28() As HtmlInputCheckBox
            Dim box As New HtmlInputCheckBox()
            box.TemplateControl = Me
            CType(box, IAttributeAccessor).SetAttribute("type", "checkbox")
            box.ID = "Chkverify"
            AddHandler box.DataBinding, AddressOf Me.__DataBinding__control28
            Return box
        End Function

        Public Sub __DataBinding__control28(ByVal sender As Object, ByVal e As System.EventArgs)
            Dim box As HtmlInputCheckBox = CType(sender, HtmlInputCheckBox)
            Dim container As RepeaterItem = CType(box.BindingContainer, RepeaterItem)
            ' Checked only when OPC_VERIFY equals "Y"; "N" or any other value leaves the box
            ' unchecked for that row.
            box.Checked = CBool(IIf(container.DataItem("OPC_VERIFY") = "Y", True, False))
        End Sub

        <System.Diagnostics.DebuggerNonUserCode()>
        Private Function __BuildControl__control29() As DataBoundLiteralControl
            ' Four static strings and three data-bound strings alternate, each static part closing
            ' one table cell and opening the next, so three bound values fill three cells in a
            ' row.
            Dim literal As New DataBoundLiteralControl(4, 3)
            literal.TemplateControl = Me
            literal.SetStaticString(0, vbCrLf & "                                            <td>" & vbCrLf & "                                                ")
            literal.SetStaticString(1, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                ")
            literal.SetStaticString(2, vbCrLf & "                                                " & vbCrLf & "                                            </td>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                ")
            literal.SetStaticString(3, vbCrLf & "                                            </td>" & vbCrLf & "                                            <td>" & vbCrLf & "                                                " & vbCrLf & "                                                ")
            ' The three bound values are set only when DataBinding fires and runs this handler for
            ' the row's RepeaterItem.
            AddHandler literal.DataBinding, AddressOf Me.__DataBind__control29
            Return literal
        End Function
    End Class
End Namespace
