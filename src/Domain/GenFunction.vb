Namespace Cylaza.Mediware.CAS.Domain
    Public Class GenFunction
        ''' <summary>
        ''' dtDate is left untouched when strDate does not match strFormat exactly, so the value the
        ''' caller set beforehand acts as the fallback. For example, "31/13/2026" with "dd/MM/yyyy"
        ''' fails and the preset value stays.
        ''' </summary>
        Public Sub ConvertToDate(ByVal strDate As String, ByRef dtDate As DateTime, ByVal strFormat As String)
            Dim dtParsed As DateTime
            If DateTime.TryParseExact(strDate, strFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dtParsed) Then
                dtDate = dtParsed
            End If
        End Sub

        Public Sub AddToLogFile(ByVal strMessage As String, ByVal ex As Exception, ByVal strFormName As String, ByVal strUserName As String)
            ' Each entry is one pipe-separated line holding timestamp, message, exception type
            ' name, form and user; a Nothing ex throws on GetType.
            Dim strLine As String = Now.ToString("yyyy-MM-dd HH:mm:ss") & " | " & strMessage & " | " & ex.GetType().FullName & " | " & strFormName & " | " & strUserName
            System.IO.File.AppendAllText(System.Web.Hosting.HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt"), strLine & Environment.NewLine)
        End Sub
    End Class
End Namespace
