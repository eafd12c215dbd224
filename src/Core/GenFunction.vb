Imports System.Configuration
Imports System.IO
Imports System.Web
Imports System.Web.Hosting

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>
    ''' Functions shared by the pages: the sign-in check and the error log.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' Sends a visitor without a signed-in user to the sign-in page.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session Is Nothing OrElse Convert.ToString(context.Session("UserCode")).Trim = "" Then
                context.Response.Redirect("~/Login.aspx", True)
            End If
        End Sub

        ''' <summary>
        ''' Appends a dated line with the message, the exception and any extra details to the day's
        ''' file in the folder that the LogFolder setting names.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userCode As String, ByVal details As String)
            Dim folder As String = ConfigurationManager.AppSettings("LogFolder")
            If folder.StartsWith("~") Then folder = HostingEnvironment.MapPath(folder)
            Directory.CreateDirectory(folder)
            Dim line As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message
            If userCode <> "" Then line &= " User: " & userCode
            If details <> "" Then line &= " " & details
            If ex IsNot Nothing Then line &= " " & ex.ToString().Replace(Environment.NewLine, " | ")
            SyncLock GetType(GenFunction)
                File.AppendAllText(Path.Combine(folder, "ErrorLog_" & DateTime.Now.ToString("yyyyMMdd") & ".txt"), line & Environment.NewLine)
            End SyncLock
        End Sub

    End Class

End Namespace
