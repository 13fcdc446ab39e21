' Stand-in for the hospital system's sign-in, which is not part of this page. It has no password logic:
' it takes the user's codes from a small form into the session, under the names that the pages read,
' and sends the user back to the page asked for (ReturnUrl).
Imports System.Web
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Private Shared ReadOnly Fields As String() = {"UserCode", "UserName", "DoCode", "HoCode"}

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim returnUrl As String = If(context.Request("ReturnUrl"), "~/EMR/TeleAdviceNotes.aspx")
        If context.Request.HttpMethod = "POST" Then
            For Each field As String In Fields
                context.Session(field) = context.Request.Form(field)
            Next
            context.Response.Redirect(returnUrl)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><h3>Sign in</h3><form method=""post"">")
        For Each field As String In Fields
            context.Response.Write("<p><label>" & field & " <input name=""" & field & """ /></label></p>")
        Next
        context.Response.Write("<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(returnUrl) & """ />" &
                               "<input type=""submit"" value=""Sign in"" /></form></body></html>")
    End Sub

End Class
