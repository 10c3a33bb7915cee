Imports System.Globalization
Imports System.IO

Public Class GenFunction
    'Sends a visitor whose session holds no hospital code to the sign-in page, which returns him here:
    'the redirect goes out at once and what the page writes after it is dropped.
    Public Sub CheckSession()
        Dim context As HttpContext = HttpContext.Current
        If context.Session("HoCode") Is Nothing Then
            context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), False)
            context.Response.Flush()
            context.Response.SuppressContent = True
            context.ApplicationInstance.CompleteRequest()
        End If
    End Sub

    'Appends the time, the message and the exception to the log file named by the LogFile setting.
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal source As String, ByVal user As String)
        Dim logFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("LogFile"))
        Directory.CreateDirectory(Path.GetDirectoryName(logFile))
        File.AppendAllText(logFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) & " " & message & vbCrLf & ex.ToString() & vbCrLf)
    End Sub

    Public Function GetDateString(ByVal value As DateTime, ByVal format As String) As String
        Return value.ToString(format, CultureInfo.InvariantCulture)
    End Function

    'Parses text of the exact format into value; text that does not fit leaves value as it was.
    Public Function ConvertToDate(ByVal text As String, ByRef value As DateTime, ByVal format As String) As Boolean
        Dim parsed As DateTime
        If DateTime.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then
            value = parsed
            Return True
        End If
        Return False
    End Function
End Class
