Imports System.Web.SessionState

'Stand-in for the hospital system's sign-in, which is not part of this page: it asks for a hospital code,
'puts it into the session (HoCode) and returns the visitor to the page he came from (ReturnUrl).
Public Class SignIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If Len(context.Request("HoCode")) = 0 Then
            context.Response.Write("<!DOCTYPE html><html><body><form method='post'>Hospital code <input name='HoCode' /> <button>Sign in</button></form></body></html>")
        Else
            context.Session("HoCode") = context.Request("HoCode")
            context.Response.Redirect(If(context.Request("ReturnUrl"), "~/EMR/DiabeticPassport.aspx"), False)
        End If
    End Sub
End Class
