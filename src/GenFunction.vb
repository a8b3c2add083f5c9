''' <summary>
''' Helpers the pages share: the session check, browser scripts, dates and the error log.
''' </summary>
Public Class GenFunction

    ''' <summary>
    ''' Sends a request with no signed-in user to the sign-in page, which returns to it afterwards.
    ''' </summary>
    Public Sub CheckSession()
        If HttpContext.Current.Session("UserName") Is Nothing Then
            HttpContext.Current.Response.Redirect(Security.FormsAuthentication.LoginUrl + "?ReturnUrl=" + HttpUtility.UrlEncode(HttpContext.Current.Request.RawUrl), False)
            ' The page goes on after the redirect here, so it renders nothing.
            CType(HttpContext.Current.Handler, UI.Page).Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the script once after this response, full or partial; with bReady once the document is ready.
    ''' </summary>
    Public Sub RunScript(ByVal page As UI.Page, ByVal script As String, ByVal bReady As Boolean)
        If bReady Then script = "$(function(){" + script + "});"
        UI.ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
    End Sub

    Public Function GetDateString(ByVal dt As Date, ByVal format As String) As String
        Return dt.ToString(format, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads a dd/MM/yyyy text; a text that is no such date gives Date.MinValue.
    ''' </summary>
    Public Sub ConvertToDate(ByVal text As String, ByRef dt As Date)
        Date.TryParseExact(text, "dd/MM/yyyy", CultureInfo.InvariantCulture, DateTimeStyles.None, dt)
    End Sub

    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal s1 As String, ByVal s2 As String)
        Dim folder As String = HttpRuntime.AppDomainAppPath + "App_Data"
        IO.Directory.CreateDirectory(folder)
        IO.File.AppendAllText(folder + "/Error.log", Now.ToString("s") + " " + message + " " + s1 + " " + s2 + vbLf + ex.ToString() + vbLf)
    End Sub
End Class
