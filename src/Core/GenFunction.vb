Imports System.Globalization
Imports System.IO
Imports System.Web.UI

Namespace CylazaFx40.Sysatro.CAS.Core
    Public Class GenFunction

        'Sends a visitor with no signed-in user to the sign-in page.
        Public Sub CheckSession()
            Dim ctx As HttpContext = HttpContext.Current
            If ctx.Session("UsCode") Is Nothing Then
                ctx.Response.Redirect("login.aspx", True)
            End If
        End Sub

        ''' <summary>
        ''' Passing True for addScriptTag only wraps the code in a jQuery document-ready handler;
        ''' the script tags themselves come from the last argument of RegisterStartupScript, which
        ''' is always True here.
        ''' </summary>
        Public Sub RunScript(ByVal pg As Page, ByVal Script As String, ByVal addScriptTag As Boolean)
            If addScriptTag Then
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ' A fresh Guid key on every call keeps two scripts registered in one request from
            ' sharing a key, so the second one is not dropped.
            ScriptManager.RegisterStartupScript(pg, pg.GetType(), Guid.NewGuid().ToString(), Script, True)
        End Sub

        Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception, ByVal ModuleName As String, ByVal User As String)
            ' ex must not be Nothing, because ex.ToString() is called, and that also writes the
            ' stack trace after the message line.
            File.AppendAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "error.log"),
                               Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & ModuleName & " " & User & " " & Message & vbCrLf & ex.ToString() & vbCrLf)
        End Sub

        Public Function ConvertToDate(ByVal sDate As String, ByRef dtDate As Date, ByVal Format As String) As Boolean
            ' Only the exact Format is accepted, in invariant culture; for example "31/02/2026"
            ' with "dd/MM/yyyy" returns False.
            Return Date.TryParseExact(sDate, Format, CultureInfo.InvariantCulture, DateTimeStyles.None, dtDate)
        End Function

        Public Function GetDateString(ByVal dtDate As Date, ByVal Format As String) As String
            Return dtDate.ToString(Format, CultureInfo.InvariantCulture)
        End Function
    End Class
End Namespace
