' Stand-in for the hospital's sign-in, which is not part of this page: it takes a user code,
' keeps it in Session("UserCode") and returns to ReturnUrl. Mapped to /Login.aspx in Web.config.
Imports System.Web.SessionState

Public Class SignInStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userCode As String = context.Request.Form("UserCode")
        If Not String.IsNullOrEmpty(userCode) Then
            context.Session("UserCode") = userCode
            context.Response.Redirect(If(context.Request.QueryString("ReturnUrl"), "/"))
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><body><form method=""post"">User code <input name=""UserCode"" autofocus> <input type=""submit"" value=""Sign in""></form></body></html>")
    End Sub

End Class
