Imports System.Globalization
Imports System.IO
Imports System.Web
Imports System.Web.UI

Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>
    ''' Holds page and general helpers used by the BLL classes.
    ''' </summary>
    Public Class GenFunction

        ''' <summary>
        ''' When asked, wraps the script in a jQuery document-ready handler. A new Guid key per call
        ''' means repeated or identical scripts all register, and the final True adds the script
        ''' tags.
        ''' </summary>
        Public Sub RunScript(page As Page, script As String, addScriptTag As Boolean)
            If addScriptTag Then
                script = "$(document).ready(function() {   " + script + "});"
            End If
            ScriptManager.RegisterClientScriptBlock(page, page.GetType(), Guid.NewGuid().ToString(), script, True)
        End Sub

        ''' <summary>
        ''' Appends one line holding the time, the message and the exception's ToString, stack trace
        ''' included, to App_Data/app.log. It creates the folder first if it is missing.
        ''' </summary>
        Public Sub AddToLogFile(message As String, ex As Exception, a As String, b As String)
            Dim folder As String = Path.Combine(HttpRuntime.AppDomainAppPath, "App_Data")
            Directory.CreateDirectory(folder)
            File.AppendAllText(Path.Combine(folder, "app.log"), $"{Date.Now:yyyy-MM-dd HH:mm:ss} {message} {ex}{Environment.NewLine}")
        End Sub

        ''' <summary>
        ''' Throws when the session has no UserCode or a blank one. It needs a current HTTP request
        ''' with session state.
        ''' </summary>
        Public Sub CheckSession()
            If String.IsNullOrWhiteSpace(Convert.ToString(HttpContext.Current.Session("UserCode"))) Then
                Throw New InvalidOperationException("No user is signed in")
            End If
        End Sub

        ''' <summary>
        ''' Parses only the exact format in the invariant culture. On a mismatch it returns False
        ''' and sets value to the default Date.
        ''' </summary>
        Public Function ConvertToDate(text As String, ByRef value As Date, format As String) As Boolean
            Return Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, value)
        End Function

        ''' <summary>
        ''' Formats with the invariant culture, so the month names and separators don't depend on
        ''' the server's locale.
        ''' </summary>
        Public Function GetDateString(value As Date, format As String) As String
            Return value.ToString(format, CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
