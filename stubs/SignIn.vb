' Stand-in for the portal's sign-in, which isn't part of this code: puts the fields of its request other
' than ReturnUrl into the session, then redirects to ReturnUrl. See README.md.
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        For Each Fields In {context.Request.QueryString, context.Request.Form}
            For Each Field As String In Fields
                If Field <> "ReturnUrl" Then context.Session(Field) = Fields(Field)
            Next
        Next
        context.Response.Redirect(context.Request("ReturnUrl"))
    End Sub
End Class
