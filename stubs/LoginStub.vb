''' <summary>
''' STAND-IN for the larger program's sign-in screen, which is not part of this project. It checks no
''' password and no licence: at /Login.aspx it takes user, hospital and an optional name (query string,
''' or the plain form it shows when they are missing), puts them into the session as "UserCode",
''' "HoCode" and "UserName", and redirects to ReturnUrl, else to the refund request approval page.
''' </summary>
Public Class LoginStub
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim request As HttpRequest = context.Request
        If String.IsNullOrEmpty(request("user")) OrElse String.IsNullOrEmpty(request("hospital")) Then
            context.Response.ContentType = "text/html"
            context.Response.Write("<!DOCTYPE html><html><head><title>Sign in</title></head><body><form method=""get"">" &
                "<p>User <input name=""user"" /> Hospital <input name=""hospital"" /> Name <input name=""name"" />" &
                "<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(request("ReturnUrl")) & """ />" &
                " <input type=""submit"" value=""Sign in"" /></p></form></body></html>")
            Return
        End If
        context.Session("UserCode") = request("user")
        context.Session("HoCode") = request("hospital")
        context.Session("UserName") = If(String.IsNullOrEmpty(request("name")), request("user"), request("name"))
        context.Response.Redirect(If(String.IsNullOrEmpty(request("ReturnUrl")), "/Collection/RefundRequestApproval.aspx", request("ReturnUrl")))
    End Sub

End Class
