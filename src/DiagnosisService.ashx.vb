Imports System.Reflection
Imports System.Web
Imports System.Web.Script.Serialization
Imports System.Web.SessionState
Imports Cylaza.Mediware.CAS.Core

''' <summary>
''' JSON service of the diagnosis page's client script (/EMR/DiagnosisService.ashx):
''' op=search&amp;q=TEXT: up to 20 ICD master rows [{"code","desc","version","cat"}] whose code
''' starts with or description contains TEXT; op=fav&amp;DoCode=D&amp;ICD=CODE&amp;fav=1|0: adds or
''' removes the doctor's favourite, answers {"fav":1|0}; op=templates&amp;DoCode=D: the doctor's
''' favourites [{"code","desc"}]. 401 without a signed-in user (Session("UserCode")), 400 for an
''' unknown op, 500 on a server error, each with {"error": message}.
''' </summary>
Public Class EMR_DiagnosisService
    Implements IHttpHandler, IRequiresSessionState

    ''' <summary>
    ''' The handler keeps no instance fields, so ASP.NET may reuse one instance for many requests.
    ''' </summary>
    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        ' Turns off caching so a browser or proxy never replays stale search results or favourite
        ' state.
        context.Response.Cache.SetCacheability(HttpCacheability.NoCache)
        ' The sign-in check runs before the Try. IRequiresSessionState makes the session available
        ' here, and a missing or empty UserCode gets 401.
        If context.Session Is Nothing OrElse String.IsNullOrEmpty(Convert.ToString(context.Session("UserCode"))) Then
            WriteError(context, 401, "Not signed in.")
            Return
        End If
        Try
            ' The op comes from the query string or the form and is matched case-insensitively, so
            ' "Search" works too.
            Select Case Value(context, "op").ToLowerInvariant()
                Case "search"
                    Search(context)
                Case "fav"
                    Favourite(context)
                Case "templates"
                    Templates(context)
                Case Else
                    WriteError(context, 400, "Unknown op.")
            End Select
        Catch ex As Exception
            ' Any exception from the three operations is logged here and answered with a generic
            ' 500, so the exception message never reaches the client.
            Dim genFun As New GenFunction
            genFun.AddToLogFile("DiagnosisService " & MethodBase.GetCurrentMethod().Name & " : " & ex.Message, "", "", Nothing)
            WriteError(context, 500, "The request failed.")
        End Try
    End Sub

    Private Shared Sub Search(ByVal context As HttpContext)
        Dim items As New List(Of Dictionary(Of String, Object))
        Dim text As String = Value(context, "q")
        ' An empty or missing q answers [] without querying the database.
        If text.Length > 0 Then
            Dim bll As New DiagnosisBLL
            For Each row As DataRow In bll.SearchICD(text).Rows
                items.Add(New Dictionary(Of String, Object) From {
                    {"code", Convert.ToString(row("ICD_CODE"))},
                    {"desc", Convert.ToString(row("ICD_DESC"))},
                    {"version", Convert.ToString(row("ICD_VERSION"))},
                    {"cat", Convert.ToString(row("DGCAT_CODE"))}})
            Next
        End If
        WriteJson(context, 200, items)
    End Sub

    Private Shared Sub Favourite(ByVal context As HttpContext)
        Dim bll As New IpDiagnosisBLL
        Dim fav As String = Value(context, "fav"), done As Boolean
        ' Only exactly "1" adds the favourite. Any other value, including a missing one, removes
        ' it.
        If fav = "1" Then
            done = bll.AddDocFavoriteDiagnosis(Value(context, "DoCode"), Value(context, "ICD"))
        Else
            done = bll.RemoveDocFavoriteDiagnosis(Value(context, "DoCode"), Value(context, "ICD"))
        End If
        ' Adding an ICD code that is not in the master also returns False, so it is answered with
        ' this 500.
        If Not done Then
            WriteError(context, 500, "The favourites could not be changed.")
            Return
        End If
        ' Echoes the requested state rather than reading it back from the database.
        WriteJson(context, 200, New Dictionary(Of String, Object) From {{"fav", If(fav = "1", 1, 0)}})
    End Sub

    Private Shared Sub Templates(ByVal context As HttpContext)
        Dim bll As New IpDiagnosisBLL
        Dim items As New List(Of Dictionary(Of String, Object))
        ' Passing an empty ICD returns all of the doctor's favourites. If the query fails and
        ' returns Nothing, .Rows throws, and ProcessRequest answers 500.
        For Each row As DataRow In bll.GetDocFavoriteDiagnosis(Value(context, "DoCode"), "", "").Rows
            items.Add(New Dictionary(Of String, Object) From {
                {"code", Convert.ToString(row("ICD_CODE"))},
                {"desc", Convert.ToString(row("ICD_DESC"))}})
        Next
        WriteJson(context, 200, items)
    End Sub

    ''' <summary>A query string (else form) value, trimmed; "" when absent.</summary>
    Private Shared Function Value(ByVal context As HttpContext, ByVal name As String) As String
        ' The query string wins over the form when both carry the name. For example, ?fav=1 with a
        ' posted fav=0 gives "1".
        Dim text As String = context.Request.QueryString(name)
        If text Is Nothing Then text = context.Request.Form(name)
        If text Is Nothing Then Return ""
        Return text.Trim()
    End Function

    Private Shared Sub WriteError(ByVal context As HttpContext, ByVal status As Integer, ByVal message As String)
        WriteJson(context, status, New Dictionary(Of String, Object) From {{"error", message}})
    End Sub

    Private Shared Sub WriteJson(ByVal context As HttpContext, ByVal status As Integer, ByVal data As Object)
        Dim serializer As New JavaScriptSerializer
        context.Response.StatusCode = status
        ' Stops IIS from replacing the JSON body of a 400, 401 or 500 answer with its own error
        ' page.
        context.Response.TrySkipIisCustomErrors = True
        context.Response.ContentType = "application/json"
        context.Response.ContentEncoding = System.Text.Encoding.UTF8
        ' JavaScriptSerializer writes each dictionary as a JSON object and each list as an array.
        context.Response.Write(serializer.Serialize(data))
    End Sub
End Class
