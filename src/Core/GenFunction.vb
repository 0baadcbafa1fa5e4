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
        ''' Sends the browser to the sign-in page (appSettings LoginUrl) with the current URL as
        ''' ReturnUrl when no user is signed in.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If Not String.IsNullOrEmpty(Convert.ToString(context.Session("UserCode"))) Then Return
            context.Response.Redirect(VirtualPathUtility.ToAbsolute(ConfigurationManager.AppSettings("LoginUrl")) & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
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
        ''' Appends "yyyy-MM-dd HH:mm:ss message" to the log file of appSettings LogFile. Never
        ''' throws, as the pages log from their own error handlers.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal source As String, ByVal userCode As String, ByVal ex As Exception)
            Try
                SyncLock LogLock
                    File.AppendAllText(HostingEnvironment.MapPath(ConfigurationManager.AppSettings("LogFile")), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & Environment.NewLine)
                End SyncLock
            Catch
            End Try
        End Sub

        ''' <summary>
        ''' Parses text of exactly the given format (invariant culture) into result; False, and
        ''' result unchanged, when the text is not such a date.
        ''' </summary>
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            Dim parsed As Date
            If String.IsNullOrEmpty(text) Then Return False
            If Not Date.TryParseExact(text.Trim(), format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
            result = parsed
            Return True
        End Function
    End Class
End Namespace
