Namespace Cylaza.Sysatro.CAS.Core

    Public Class GenFunction

        Public Function GetDateString(ByVal dDate As DateTime, ByVal sFormat As String) As String
            Return dDate.ToString(sFormat)
        End Function

        ''' <summary>
        ''' True when sDate matches sFormat in the current culture, as GetDateString writes it.
        ''' </summary>
        Public Function ConvertToDate(ByVal sDate As String, ByRef dDate As DateTime, ByVal sFormat As String) As Boolean
            Return DateTime.TryParseExact(sDate, sFormat, CultureInfo.CurrentCulture, DateTimeStyles.None, dDate)
        End Function

        ''' <summary>
        ''' Runs the script in the browser after the page loads, on full and partial postbacks.
        ''' With bOnce, a script already registered in this request is not registered again.
        ''' </summary>
        Public Sub RunScript(ByVal oPage As Page, ByVal sScript As String, ByVal bOnce As Boolean)
            Dim sKey As String = If(bOnce, sScript, Guid.NewGuid().ToString())
            ScriptManager.RegisterStartupScript(oPage, oPage.GetType(), sKey, sScript, True)
        End Sub

        ''' <summary>
        ''' Appends the message and the exception to the log file that the LogFile setting names,
        ''' relative to the site's folder.
        ''' </summary>
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal sUserCode As String, ByVal sModule As String)
            Dim sLogFile As String = Path.GetFullPath(Path.Combine(HttpRuntime.AppDomainAppPath, ConfigurationManager.AppSettings("LogFile")))
            Directory.CreateDirectory(Path.GetDirectoryName(sLogFile))
            File.AppendAllText(sLogFile, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sUserCode & " " & sModule & " " & sMessage & Environment.NewLine & ex.ToString() & Environment.NewLine)
        End Sub

        ''' <summary>
        ''' Sends a visitor who has not signed in to the sign-in page, which returns to this page.
        ''' </summary>
        Public Sub CheckSession()
            Dim oContext As HttpContext = HttpContext.Current
            If String.IsNullOrEmpty(Convert.ToString(oContext.Session("UserCode"))) Then
                oContext.Response.Redirect(ConfigurationManager.AppSettings("SignInUrl") & "?ReturnUrl=" & HttpUtility.UrlEncode(oContext.Request.RawUrl))
            End If
        End Sub

    End Class

End Namespace
