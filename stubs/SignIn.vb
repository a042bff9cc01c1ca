' Stand-in for the larger program's sign-in, which is not part of this project. It checks no password: its form
' puts the user, hospital and counter codes typed into the session, then goes back to the page in ReturnUrl.
Imports System.Web
Imports System.Web.SessionState

Public Class SignInStub
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If context.Request.HttpMethod = "POST" AndAlso context.Request.Form("UserCode") <> "" Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("HoCode") = context.Request.Form("HoCode")
            context.Session("CounterCode") = context.Request.Form("CounterCode")
            context.Response.Redirect(If(context.Request.QueryString("ReturnUrl"), "~/LabResult/ResultEditLog.aspx"), False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<html><body><form method=""post"">User <input name=""UserCode"" /> Hospital <input name=""HoCode"" /> " &
            "Counter <input name=""CounterCode"" /> <button type=""submit"">Sign in</button></form></body></html>")
    End Sub
End Class
