' Stand-in for the larger application's sign-in: no password. It sets the session that the pages read.
Public Class SignInHandler
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim request As HttpRequest = context.Request
        If request("UserID") = "" Then
            context.Response.Write("<form>User ID <input name=""UserID""> Culture <input name=""Culture"">" &
                "<input type=""hidden"" name=""ReturnUrl"" value=""" & HttpUtility.HtmlAttributeEncode(request("ReturnUrl")) & """>" &
                "<input type=""submit"" value=""Sign in""></form>")
            Return
        End If
        context.Session("UserID") = request("UserID")
        context.Session("UserCultureInfo") = request("Culture") & ""
        context.Session("CultureInfo") = Globalization.CultureInfo.CurrentCulture.Name
        Dim returnUrl As String = request("ReturnUrl")
        context.Response.Redirect(If(returnUrl = "", "/upgrades/maintenancemode.aspx", returnUrl))
    End Sub
End Class
