Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Web

''' <summary>
''' Drives the page over HTTP as a browser does: signs in through the stand-in, reads the form's
''' fields and posts them back with the event target.
''' </summary>
Public Class PageClient
    Private ReadOnly _http As HttpClient
    Private ReadOnly _baseUrl As String
    Public Url As String
    Public Html As String
    Public Fields As New Dictionary(Of String, String)

    Public Sub New(ByVal baseUrl As String)
        _baseUrl = baseUrl
        _http = New HttpClient(New HttpClientHandler() With {.CookieContainer = New CookieContainer()})
    End Sub

    Public Sub SignIn(Optional ByVal userCode As String = "U1", Optional ByVal userName As String = "User One")
        Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {{"UserCode", userCode}, {"UserName", userName}, {"HoCode", "1"}})
        _http.PostAsync(_baseUrl & "/Login.aspx", form).Result.EnsureSuccessStatusCode()
    End Sub

    ''' <summary>Opens a URL of the site, e.g. "/EMR/ConsultDiagnosis.aspx?Cmodule=WE&amp;...".</summary>
    Public Function Open(ByVal pathAndQuery As String) As String
        Dim response As HttpResponseMessage = _http.GetAsync(_baseUrl & pathAndQuery).Result
        Url = response.RequestMessage.RequestUri.ToString()
        Return Read(response)
    End Function

    ''' <summary>Posts the form back; target is a control's name (an image button's gets .x/.y).</summary>
    Public Function PostBack(ByVal target As String, Optional ByVal kind As String = "event", Optional ByVal changes As Dictionary(Of String, String) = Nothing) As String
        Dim values As New Dictionary(Of String, String)(Fields)
        If changes IsNot Nothing Then
            For Each pair In changes
                If pair.Value Is Nothing Then values.Remove(pair.Key) Else values(pair.Key) = pair.Value
            Next
        End If
        Select Case kind
            Case "image" : values(target & ".x") = "5" : values(target & ".y") = "5"
            Case "submit" : values(target) = "Save"
            Case Else : values("__EVENTTARGET") = target : values("__EVENTARGUMENT") = ""
        End Select
        Return Read(_http.PostAsync(Url, New FormUrlEncodedContent(values)).Result)
    End Function

    ''' <summary>Posts the form back from a button as the page's script does for an update panel (a partial
    ''' postback), and takes in the panels and hidden fields that the answer updates.</summary>
    Public Function AsyncPostBack(ByVal panel As String, ByVal button As String) As String
        Dim values As New Dictionary(Of String, String)(Fields)
        values("ScriptManager1") = panel & "|" & button
        values("__ASYNCPOST") = "true"
        values(button) = "Save"
        Dim request As New HttpRequestMessage(HttpMethod.Post, Url) With {.Content = New FormUrlEncodedContent(values)}
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Html = _http.SendAsync(request).Result.Content.ReadAsStringAsync().Result
        ' The answer is a run of "length|type|id|content|" entries.
        Dim pos As Integer = 0
        While pos < Html.Length
            Dim parts As String() = Html.Substring(pos).Split({"|"c}, 4)
            Dim content As String = parts(3).Substring(0, CInt(parts(0)))
            If parts(1) = "error" Then Throw New Exception(content)
            If parts(1) = "updatePanel" Then TakeFields(content)
            If parts(1) = "hiddenField" Then Fields(parts(2)) = content
            pos += parts(0).Length + parts(1).Length + parts(2).Length + content.Length + 4
        End While
        Return Html
    End Function

    ''' <summary>The full name of the form field whose name ends with the given id, the first or the last one.</summary>
    Public Function Name(ByVal id As String, Optional ByVal last As Boolean = False) As String
        Dim names = Regex.Matches(Html, "name=""([^""]*\$" & Regex.Escape(id) & "|" & Regex.Escape(id) & ")""").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).Distinct().ToList()
        If names.Count = 0 Then Throw New Exception("No field " & id)
        Return If(last, names.Last(), names.First())
    End Function

    ''' <summary>Changes to post: pairs of a field id (its name's last part, the footer's when repeated) and a value.</summary>
    Public Function Footer(ByVal ParamArray idsAndValues As String()) As Dictionary(Of String, String)
        Dim changes As New Dictionary(Of String, String)
        For i As Integer = 0 To idsAndValues.Length - 1 Step 2
            changes(Name(idsAndValues(i), True)) = idsAndValues(i + 1)
        Next
        Return changes
    End Function

    ''' <summary>The values of every field whose name ends with the given id, in page order.</summary>
    Public Function Values(ByVal id As String) As List(Of String)
        Return Fields.Where(Function(f) f.Key.EndsWith("$" & id) OrElse f.Key = id).Select(Function(f) f.Value).ToList()
    End Function

    Private Function Read(ByVal response As HttpResponseMessage) As String
        Html = response.Content.ReadAsStringAsync().Result
        If response.StatusCode <> HttpStatusCode.OK Then Throw New Exception(CInt(response.StatusCode) & " " & Html)
        Fields.Clear()
        TakeFields(Html)
        Return Html
    End Function

    Private Sub TakeFields(ByVal markup As String)
        For Each m As Match In Regex.Matches(markup, "<input\b[^>]*>", RegexOptions.IgnoreCase)
            Dim type As String = Attr(m.Value, "type").ToLower()
            Dim fieldName As String = Attr(m.Value, "name")
            If fieldName = "" OrElse type = "submit" OrElse type = "button" OrElse type = "image" Then Continue For
            If (type = "checkbox" OrElse type = "radio") AndAlso Not Regex.IsMatch(m.Value, "\bchecked\b") Then Continue For
            Fields(fieldName) = If(type = "checkbox" AndAlso Attr(m.Value, "value") = "", "on", Attr(m.Value, "value"))
        Next
        For Each m As Match In Regex.Matches(markup, "<select\b([^>]*)>(.*?)</select>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim options = Regex.Matches(m.Groups(2).Value, "<option\b[^>]*>", RegexOptions.IgnoreCase).Cast(Of Match)().ToList()
            If options.Count = 0 Then Continue For
            Dim chosen = options.FirstOrDefault(Function(o) o.Value.Contains("selected"))
            Fields(Attr(m.Groups(1).Value, "name")) = Attr(If(chosen, options(0)).Value, "value")
        Next
        For Each m As Match In Regex.Matches(markup, "<textarea\b([^>]*)>(.*?)</textarea>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Fields(Attr(m.Groups(1).Value, "name")) = HttpUtility.HtmlDecode(m.Groups(2).Value.TrimStart(ChrW(13), ChrW(10)))
        Next
    End Sub

    Private Shared Function Attr(ByVal tag As String, ByVal attribute As String) As String
        Dim m As Match = Regex.Match(tag, "\b" & attribute & "=""([^""]*)""", RegexOptions.IgnoreCase)
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), "")
    End Function
End Class
