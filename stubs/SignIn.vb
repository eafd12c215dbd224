' Stand-in for the product's sign-in, which is another part of the product and is not rebuilt
' here. It puts the user code and doctor code that the visitor types into the session, as the
' real sign-in would, then goes on to the Doctor wise Template page.
Imports System.Web
Imports System.Web.SessionState

Public Class SignInStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        If context.Request.HttpMethod = "POST" Then
            context.Session("UserCode") = context.Request.Form("UserCode")
            context.Session("DoCode") = context.Request.Form("DoCode")
            context.Response.Redirect("~/EMR/DocTemplateMapping.aspx", False)
            Return
        End If
        context.Response.ContentType = "text/html"
        context.Response.Write("<html><head><title>Sign in (stand-in)</title></head><body><form method=""post"">" &
            "User code <input name=""UserCode""/> Doctor code <input name=""DoCode""/> <input type=""submit"" value=""Sign in""/></form></body></html>")
    End Sub

End Class
