Imports System.Web

''' <summary>
''' Stand-in for the program's sign-in page, which these files do not hold (~/Login.aspx in
''' web.config). It checks no password: it takes a user code, a user name and a hospital code,
''' puts them into Session("UserCode"), Session("UserName") and Session("HoCode"), and goes back to
''' the return URL.
''' </summary>
Public Class SignIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable() As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim returnUrl As String = context.Request("ReturnUrl")
        If Not String.IsNullOrEmpty(context.Request.Form("UserCode")) Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("UserName") = context.Request.Form("UserName")
            context.Session("HoCode") = context.Request.Form("HoCode")
            If Not String.IsNullOrEmpty(returnUrl) AndAlso returnUrl.StartsWith("/") Then
                context.Response.Redirect(returnUrl)
            Else
                context.Response.Write("Signed in as " & HttpUtility.HtmlEncode(context.Request.Form("UserCode")))
            End If
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<html><body><h3>Sign in (stand-in, no password)</h3><form method='post'>" & _
            "User code <input name='UserCode'/> User name <input name='UserName'/> Hospital code <input name='HoCode' value='1'/>" & _
            "<input type='hidden' name='ReturnUrl' value='" & HttpUtility.HtmlAttributeEncode(returnUrl) & "'/>" & _
            "<input type='submit' value='Sign in'/></form></body></html>")
    End Sub
End Class
