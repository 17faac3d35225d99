' Stand-in for the bank's sign-in: signin.axd?account=N&branch=NAME keeps both in the session.
Public Class SignInHandler
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("HelpDesk_AccountId") = context.Request("account")
        context.Session("HelpDesk_Branch") = context.Request("branch")
        context.Response.Write("signed in")
    End Sub
End Class
