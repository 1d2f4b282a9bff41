Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

''' <summary>
''' General functions the store pages share: the session check, client scripts, the error log and dates.
''' </summary>
Public Class GenFunction

    ''' <summary>Sends a request with no signed-in user to the sign-in, which returns to this page.</summary>
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If String.IsNullOrEmpty(Convert.ToString(context.Session("UserCode"))) Then
            context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
        End If
    End Sub

    ''' <summary>
    ''' Runs a script in the browser after this request, a full or a partial postback. A startup script
    ''' runs once the page's controls are there; any other runs as soon as it arrives.
    ''' </summary>
    Public Sub RunScript(ByVal page As Page, ByVal script As String, ByVal isStartup As Boolean)
        ' Mono writes a full page's scripts back to back: the line break ends each statement.
        If isStartup Then
            ScriptManager.RegisterStartupScript(page, page.GetType(), script, script & vbCrLf, True)
        Else
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), script, script & vbCrLf, True)
        End If
    End Sub

    ''' <summary>Writes the line and the exception to the site's log file, App_Data/ErrorLog.txt.</summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal pageName As String, ByVal userCode As String)
        Dim path As String = HttpContext.Current.Server.MapPath("~/App_Data/ErrorLog.txt")
        File.AppendAllText(path, DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss", CultureInfo.InvariantCulture) & " " & pageName & " " & userCode & " " & message & Environment.NewLine & Convert.ToString(ex) & Environment.NewLine)
    End Sub

    ''' <summary>Reads a date written in the given format; False when the text is not such a date.</summary>
    Public Function ConvertToDate(ByVal text As String, ByRef value As DateTime, ByVal format As String) As Boolean
        Return DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
    End Function

    ''' <summary>Writes a date in the given format; a DBNull or empty value gives "".</summary>
    Public Function GetDateString(ByVal value As Object, ByVal format As String) As String
        If IsDBNull(value) OrElse IsNothing(value) Then
            Return ""
        End If
        Return CDate(value).ToString(format, CultureInfo.InvariantCulture)
    End Function

End Class
