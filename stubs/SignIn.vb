' Stand-in for the program's sign-in, which is not part of this code: SignIn.axd?hocode=H puts
' hospital H into Session("hocode") and goes on to the settings page.
Public Class SignIn
    Implements System.Web.IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean = True Implements System.Web.IHttpHandler.IsReusable

    Public Sub ProcessRequest(context As System.Web.HttpContext) Implements System.Web.IHttpHandler.ProcessRequest
        If String.IsNullOrEmpty(context.Request("hocode")) Then
            context.Response.Write("<form>Hospital code: <input name=""hocode"" /> <button>Sign in</button></form>")
        Else
            context.Session("hocode") = context.Request("hocode")
            context.Response.Redirect("~/CareDesk/CDSettings.aspx")
        End If
    End Sub
End Class
