Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

''' <summary>
''' Answers ~/EMR/ConsultDiagnosis.aspx (registered in web.config) with the compiled page that its
''' object factory builds.
''' </summary>
Public Class EMR_ConsultDiagnosisHandlerFactory
    Implements IHttpHandlerFactory

    Public Function GetHandler(ByVal context As HttpContext, ByVal requestType As String, ByVal url As String, ByVal pathTranslated As String) As IHttpHandler Implements IHttpHandlerFactory.GetHandler
        Dim page As Page = __ASP.FastObjectFactory_app_web_consultdiagnosis_aspx_24f97c27.Create_ASP_emr_consultdiagnosis_aspx()
        AddHandler page.Init, Sub() HookRepeaters(page)
        Return page
    End Function

    Public Sub ReleaseHandler(ByVal handler As IHttpHandler) Implements IHttpHandlerFactory.ReleaseHandler
    End Sub

    ' Mono's HtmlSelect empties its options whenever it is data-bound, where .NET keeps them; the
    ' selects in the repeaters' templates are bound with their rows, so they are handed their own
    ' options back as their data source.
    Private Shared Sub HookRepeaters(ByVal parent As Control)
        For Each child As Control In parent.Controls
            If TypeOf child Is Repeater Then
                AddHandler CType(child, Repeater).ItemCreated, Sub(s, e) KeepOptions(e.Item)
                child.SetRenderMethodDelegate(AddressOf RenderRows)
            Else
                HookRepeaters(child)
            End If
        Next
    End Sub

    ' Mono validates a checkbox whenever its state changes, also when nothing was posted for it, where
    ' .NET validates only a posted value; a row that leaves a box unrendered (Verify outside the records
    ' view, a removed row) would fail its next postback, so each repeater registers its rows' boxes.
    Private Shared Sub RenderRows(ByVal writer As HtmlTextWriter, ByVal repeater As Control)
        For Each row As Control In repeater.Controls
            row.RenderControl(writer)
            RegisterBoxes(row)
        Next
    End Sub

    Private Shared Sub RegisterBoxes(ByVal parent As Control)
        For Each child As Control In parent.Controls
            If TypeOf child Is HtmlInputCheckBox Then child.Page.ClientScript.RegisterForEventValidation(child.UniqueID)
            RegisterBoxes(child)
        Next
    End Sub

    Private Shared Sub KeepOptions(ByVal parent As Control)
        For Each child As Control In parent.Controls
            Dim sel As HtmlSelect = TryCast(child, HtmlSelect)
            If sel IsNot Nothing Then
                AddHandler sel.DataBinding, Sub()
                                                sel.DataSource = sel.Items.Cast(Of ListItem)().ToList()
                                                sel.DataTextField = "Text"
                                                sel.DataValueField = "Value"
                                            End Sub
            End If
            KeepOptions(child)
        Next
    End Sub
End Class
