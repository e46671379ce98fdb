Imports System.Web
Imports System.Web.SessionState

' Stand-in for the hospital's sign-in service, which is not rebuilt here: it signs in whoever asks,
' sets Session UserCode and DoCode, and returns to the page that sent the request (ReturnUrl).
Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(Context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim Request As HttpRequest = Context.Request
        If Request("UserCode") <> "" Then
            Context.Session("UserCode") = Request("UserCode")
            Context.Session("DoCode") = Request("DoCode")
            If Request("ReturnUrl") <> "" Then Context.Response.Redirect(Request("ReturnUrl"))
            Context.Response.Write("Signed in.")
        Else
            Context.Response.Write("<html><body><form method=""get"">" &
                "<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(Request("ReturnUrl")) & """ />" &
                "User <input name=""UserCode"" /> Doctor <input name=""DoCode"" /> <input type=""submit"" value=""Sign in"" />" &
                "</form></body></html>")
        End If
    End Sub
End Class
