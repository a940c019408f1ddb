' Stand-in for the hospital system's sign-in, which is not part of this page.
' /Login.aspx?UserCode=...&HoCode=...&OutletCode=...&ReturnUrl=/... puts those three session keys
' and redirects to ReturnUrl (a path on this site).
Public Class SignInStandIn
    Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        For Each key As String In {"UserCode", "HoCode", "OutletCode"}
            context.Session(key) = context.Request.QueryString(key)
        Next
        Dim returnUrl As String = context.Request.QueryString("ReturnUrl")
        If String.IsNullOrEmpty(returnUrl) OrElse Not returnUrl.StartsWith("/") OrElse returnUrl.StartsWith("//") Then returnUrl = "/"
        context.Response.Redirect(returnUrl, False)
    End Sub
End Class
