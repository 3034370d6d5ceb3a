Imports System.Configuration
Imports System.IO
Imports System.Web

Namespace Cylaza.Sysatro.CAS.Core

    ''' <summary>The page's session check and error log.</summary>
    Public Class GenFunction

        ''' <summary>The session key under which the sign-in puts the signed-in user.</summary>
        Private Const UserSessionKey As String = "UserName"

        ''' <summary>
        ''' Sends a request with no signed-in user to the sign-in page that web.config names
        ''' ("LoginPage"), with this page's address to come back to, and ends the request.
        ''' </summary>
        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session Is Nothing OrElse context.Session(UserSessionKey) Is Nothing Then
                Dim loginPage As String = VirtualPathUtility.ToAbsolute(ConfigurationManager.AppSettings("LoginPage"))
                context.Response.Redirect(loginPage & "?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl), True)
            End If
        End Sub

        ''' <summary>
        ''' Appends one entry to the log file that web.config names ("LogFile"): the time, the
        ''' message, the exception and the two strings. It never throws.
        ''' </summary>
        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal info1 As String, ByVal info2 As String)
            Try
                Dim path As String = HttpContext.Current.Server.MapPath(ConfigurationManager.AppSettings("LogFile"))
                Directory.CreateDirectory(System.IO.Path.GetDirectoryName(path))
                Dim entry As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & message & Environment.NewLine
                If ex IsNot Nothing Then
                    entry &= ex.GetType().FullName & ": " & ex.Message & Environment.NewLine & ex.StackTrace & Environment.NewLine
                End If
                entry &= info1 & " " & info2 & Environment.NewLine & Environment.NewLine
                File.AppendAllText(path, entry)
            Catch
            End Try
        End Sub

    End Class

End Namespace
