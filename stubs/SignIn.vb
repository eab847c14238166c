''' <summary>
''' Stand-in for the hospital system's sign-in, which is not part of this page: it asks for a user
''' code, keeps it in Session("UserCode") and returns to the page in ReturnUrl. An empty code asks
''' again.
''' </summary>
Public Class SignIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim sUserCode As String = context.Request.Form("UserCode")
        If Not String.IsNullOrEmpty(sUserCode) Then
            context.Session("UserCode") = sUserCode
            context.Response.Redirect(context.Request.QueryString("ReturnUrl"))
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<html><head><title>Sign in</title></head><body><form method=""post"">" &
                               "User code <input name=""UserCode"" /> <input type=""submit"" value=""Sign in"" /></form></body></html>")
    End Sub

End Class
