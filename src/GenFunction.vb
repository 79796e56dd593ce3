Imports System.IO

''' <summary>Helpers shared by the blood bank pages.</summary>
Public Class GenFunction
    ''' <summary>Sends a visitor who has not signed in to the sign-in page.</summary>
    Public Sub CheckSession()
        If HttpContext.Current.Session("HoCode") Is Nothing Then
            HttpContext.Current.Response.Redirect(ConfigurationManager.AppSettings("SignInUrl"))
        End If
    End Sub

    Public Function GetDateString(ByVal value As Date, ByVal format As String) As String
        Return value.ToString(format)
    End Function

    ''' <summary>Appends the message and the exception to the log file.</summary>
    Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userName As String, ByVal remarks As String)
        Dim path As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
        File.AppendAllText(path, Now.ToString("dd/MM/yyyy HH:mm:ss") & " " & message & " " & userName & " " & remarks & vbCrLf & ex.ToString() & vbCrLf)
    End Sub
End Class
