Imports System.Configuration
Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.Hosting
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>General helpers of the pages: session check, client script, log file, dates.</summary>
    Public Class GenFunction
        Private Shared ReadOnly LogLock As New Object

        ''' <summary>
        ''' Sends the browser to the sign-in page (appSettings LoginUrl, "~/" allowed; else the
        ''' forms sign-in URL) with the current URL as ReturnUrl when no user is signed in.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context Is Nothing Then Return
            If context.Session IsNot Nothing AndAlso Not String.IsNullOrEmpty(Convert.ToString(context.Session("UserCode"))) Then Return
            Dim loginUrl As String = ConfigurationManager.AppSettings("LoginUrl")
            If String.IsNullOrEmpty(loginUrl) Then loginUrl = System.Web.Security.FormsAuthentication.LoginUrl
            If loginUrl.StartsWith("~") Then loginUrl = VirtualPathUtility.ToAbsolute(loginUrl)
            Dim separator As String = If(loginUrl.Contains("?"), "&", "?")
            context.Response.Redirect(loginUrl & separator & "ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
        End Sub

        ''' <summary>
        ''' Registers a client script block on the page (with script tags, through the ScriptManager
        ''' so it also runs after a partial postback); addScriptTag wraps it in $(document).ready.
        ''' </summary>
        Public Sub RunScript(ByVal page As Page, ByVal script As String, Optional ByVal addScriptTag As Boolean = False)
            If addScriptTag Then script = "$(document).ready(function() {   " & script & "});"
            ScriptManager.RegisterClientScriptBlock(page, _
                        page.GetType, _
                        DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), _
                        script, True)
        End Sub

        ''' <summary>
        ''' Appends "yyyy-MM-dd HH:mm:ss message" to the log file of appSettings LogFile ("~/" paths
        ''' are mapped in the site; default ~/App_Data/EMR.log). The other arguments, when given,
        ''' follow the message. Never throws.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal source As String, ByVal userCode As String, ByVal ex As Exception)
            Try
                Dim line As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message
                If Not String.IsNullOrEmpty(source) Then line &= " | " & source
                If Not String.IsNullOrEmpty(userCode) Then line &= " | " & userCode
                If ex IsNot Nothing Then line &= " | " & ex.ToString().Replace(Environment.NewLine, " ")
                Dim path As String = LogFilePath()
                If String.IsNullOrEmpty(path) Then
                    Trace.WriteLine(line)
                    Return
                End If
                SyncLock LogLock
                    Dim folder As String = System.IO.Path.GetDirectoryName(path)
                    If Not String.IsNullOrEmpty(folder) AndAlso Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
                    File.AppendAllText(path, line & Environment.NewLine)
                End SyncLock
            Catch
                ' Logging must never break the caller.
            End Try
        End Sub

        Private Shared Function LogFilePath() As String
            Dim setting As String = ConfigurationManager.AppSettings("LogFile")
            If String.IsNullOrEmpty(setting) Then setting = "~/App_Data/EMR.log"
            If setting.StartsWith("~") Then
                If Not HostingEnvironment.IsHosted Then Return Nothing
                Return HostingEnvironment.MapPath(setting)
            End If
            Return setting
        End Function

        ''' <summary>
        ''' Parses text of exactly the given format (invariant culture) into result; False, and
        ''' result unchanged, when the text is not such a date.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Dim parsed As Date
            If String.IsNullOrEmpty(text) OrElse String.IsNullOrEmpty(format) Then Return False
            If Not Date.TryParseExact(text.Trim(), format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
            result = parsed
            Return True
        End Function
    End Class
End Namespace
