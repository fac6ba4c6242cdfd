Imports System.IO
Imports System.Web

''' <summary>
''' General helpers that the pages share: the session check and the error log.
''' </summary>
Public Class GenFunction

    ''' <summary>
    ''' Sends a request with no signed-in user to the sign-in page, which returns to this address.
    ''' </summary>
    Public Sub CheckSession()
        Dim Ctx As HttpContext = HttpContext.Current
        If Ctx.Session("UserId") Is Nothing Then
            Ctx.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(Ctx.Request.RawUrl), True)
        End If
    End Sub

    ''' <summary>
    ''' Appends the message and the exception to App_Data/ErrorLog.txt.
    ''' </summary>
    Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal UserId As String, ByVal FormName As String)
        Dim Folder As String = HttpContext.Current.Server.MapPath("~/App_Data")
        Directory.CreateDirectory(Folder)
        File.AppendAllText(Path.Combine(Folder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & vbCrLf & ex.ToString() & vbCrLf)
    End Sub

End Class
