' Stand-in for the larger program's sign-in, which is not part of this project: it stores the hospital
' code given in the request (HoCode) in the session and answers that the user is signed in.
Imports System.Web
Imports System.Web.SessionState

Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("HoCode") = context.Request("HoCode")
        context.Response.Write("Signed in to hospital " & HttpUtility.HtmlEncode(context.Request("HoCode")))
    End Sub
End Class
