Imports System.Globalization
Imports System.IO
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

    Public Class GenFunction

        ''' <summary>
        ''' Sends a visitor who is not signed in to the sign-in, which returns him to this page.
        ''' </summary>
        Public Sub CheckSession()
            ' Uses HttpContext.Current, so it must run during a request that has session state.
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                ' RawUrl keeps the path and query, so the page comes back with the same query
                ' string after sign-in. Redirect ends the response, so code after the call does
                ' not run for this visitor.
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        Public Sub RunScript(ByVal page As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
            If addScriptTag Then
                ' Wraps the script so it runs once the DOM is ready, which needs jQuery on the
                ' page. The True passed below makes ScriptManager add the script tags, so
                ' addScriptTag only controls this wrapper.
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ' ScriptManager registers a key only once for a given type. The current second plus a
            ' random number gives each call its own key, so a later script in the same request is
            ' not dropped.
            ScriptManager.RegisterClientScriptBlock(page, page.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
        End Sub

        ''' <summary>
        ''' Appends the message and the exception to App_Data/Logs/error.log.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal formName As String)
            ' CreateDirectory does nothing when the folder already exists, so this is safe to
            ' repeat on every call. Convert.ToString turns a Nothing exception into an empty
            ' string, so ex may be Nothing.
            Dim folder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data", "Logs")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "error.log"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & userCode & " " & formName & " " & message & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
        End Sub

        Public Function ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String) As Boolean
            ' The text must match format character for character under the invariant culture. On
            ' failure value is set to Date.MinValue and the result is False; Nothing text also
            ' gives False.
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function

    End Class

End Namespace
