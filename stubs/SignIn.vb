Imports System.Web
Imports System.Web.SessionState

' Stand-in for the larger program's sign-in page, served at ~/Login.aspx: a person enters a user
' code and a hospital code, which go into Session("UserCode") and Session("HoCode"), and is sent
' back to the page first asked for (ReturnUrl). It checks no password.
Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim sReturnUrl As String = If(context.Request.QueryString("ReturnUrl"), "")
        If Not sReturnUrl.StartsWith("/") Then sReturnUrl = "~/"
        If context.Request.HttpMethod = "POST" AndAlso context.Request.Form("UserCode") <> "" AndAlso context.Request.Form("HoCode") <> "" Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("HoCode") = context.Request.Form("HoCode")
            context.Response.Redirect(sReturnUrl, False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><form method=""post"">" &
                               "<p><label>User code <input name=""UserCode"" /></label></p>" &
                               "<p><label>Hospital code <input name=""HoCode"" /></label></p>" &
                               "<p><button type=""submit"">Sign in</button></p></form></body></html>")
    End Sub

End Class
