Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Session, script and error-log services of the pages.</summary>
    Public Class GenFunction
        ''' <summary>Sends a request whose session holds no signed-in hospital to the sign-in, and ends it.</summary>
        Public Sub CheckSession()
            Dim context = System.Web.HttpContext.Current
            If String.IsNullOrEmpty(CStr(context.Session("hocode"))) Then context.Response.Redirect("~/SignIn.axd")
        End Sub

        ''' <summary>Has the browser run the script when the response arrives, also after an async postback.</summary>
        Public Sub RunScript(page As System.Web.UI.Page, script As String, scriptHasTags As Boolean)
            System.Web.UI.ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, Not scriptHasTags)
        End Sub

        ''' <summary>Appends a line with the time, the message and the exception to the error log that Web.config names.</summary>
        Public Sub AddToLogFile(message As String, ex As Exception, source As String, detail As String)
            Dim line = String.Join(vbTab, Now.ToString("s"), message, ex.ToString().Replace(Environment.NewLine, " | "), source, detail)
            System.IO.File.AppendAllText(System.Web.Hosting.HostingEnvironment.MapPath(System.Configuration.ConfigurationManager.AppSettings("ErrorLogFile")), line & Environment.NewLine)
        End Sub
    End Class
End Namespace
