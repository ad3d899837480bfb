Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>Helpers the screens share: session check, client scripts, the error log and date parsing.</summary>
    Public Class GenFunction

        ''' <summary>Sends a caller with no signed-in user to the sign-in page, coming back here afterwards.</summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("UserCode") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub

        Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal addScriptTag As Boolean)
            If addScriptTag = True Then
                script = "$(document).ready(function() {   " + script + "});"
            End If
            ScriptManager.RegisterClientScriptBlock(page, page.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") + CType(Rnd(1500), String), script, True)
        End Sub

        ''' <summary>Appends the time, the message and the exception to ErrorLog.txt in the folder the
        ''' LogFolder setting names (App_Data by default).</summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal formName As String)
            Dim folder As String = ConfigurationManager.AppSettings("LogFolder")
            If String.IsNullOrEmpty(folder) Then folder = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & userCode & " " & formName & " " & message & vbCrLf & Convert.ToString(ex) & vbCrLf)
        End Sub

        ''' <summary>Parses text exactly in the given format (invariant culture); Date.MinValue when it doesn't fit.</summary>
        Public Sub ConvertToDate(ByVal text As String, ByRef value As Date, ByVal format As String)
            Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Sub

    End Class

End Namespace
