Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

''' <summary>
''' Helpers shared by the screens: session check, client script, dates and the log file.
''' </summary>
Public Class GenFunction
    ''' <summary>
    ''' A request with no signed-in user is sent to sign-in, and the screen's code does not run.
    ''' </summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If context.Session("UserCode") Is Nothing Then
            context.Response.Redirect(ConfigurationManager.AppSettings("SignInUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
        End If
    End Sub

    ''' <summary>
    ''' Runs the script in the browser after a full or a partial postback. A start-up script runs once the page's
    ''' elements are there; any other runs where it is registered, at the top of the form.
    ''' </summary>
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal startUp As Boolean)
        If startUp Then
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script, True)
        Else
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), script, script, True)
        End If
    End Sub

    Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

    Public Function ConvertToDate(ByVal value As String, ByRef result As Date, ByVal format As String) As Boolean
        Return Date.TryParseExact(value, format, CultureInfo.InvariantCulture, DateTimeStyles.None, result)
    End Function

    ''' <summary>
    ''' Appends the message and the exception to the day's log file, in the folder that the LogFolder setting names.
    ''' </summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal moduleName As String)
        Dim folder As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFolder"))
        Directory.CreateDirectory(folder)
        File.AppendAllText(Path.Combine(folder, "Log" & Now.ToString("yyyyMMdd", CultureInfo.InvariantCulture) & ".txt"),
            Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & userCode & " " & moduleName & " " & message & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
    End Sub
End Class
