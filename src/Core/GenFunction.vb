Imports System.Globalization
Imports System.IO
Imports System.Web

Namespace Cylaza.Mediware.CAS.Core
    ' Functions that every page uses: the session, the log file, dates.
    Public Class GenFunction
        Private Shared ReadOnly LogLock As New Object

        ' Sends a request without a signed-in user to the sign-in page, which returns to it.
        Public Sub CheckSession()
            Dim Context As HttpContext = HttpContext.Current
            If Context.Session("UserCode") Is Nothing Then
                Context.Response.Redirect("~/SignIn.aspx?ReturnUrl=" & HttpUtility.UrlEncode(Context.Request.RawUrl))
            End If
        End Sub

        ' Appends a failure to the log file, App_Data/ErrorLog.txt.
        Public Sub AddToLogFile(Message As String, Ex As Exception, Source As String, Details As String)
            Dim Line As String = String.Join(" | ", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), Message, Source, Details, Ex) & Environment.NewLine
            SyncLock LogLock
                File.AppendAllText(HttpContext.Current.Server.MapPath("~/App_Data/ErrorLog.txt"), Line)
            End SyncLock
        End Sub

        Public Function ConvertToDate(Value As String, ByRef Result As Date, DateFormat As String) As Boolean
            Return Date.TryParseExact(Value, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, Result)
        End Function
    End Class
End Namespace
