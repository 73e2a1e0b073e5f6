Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Rnd(1500) with a positive argument returns the next number in VB's random sequence.
    ''' </summary>
    Public Class GenFunction

        Public Sub RunScript(ByVal oPage As Page, ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
            If addScriptTag = True Then
                ' Wraps the code in jQuery document-ready, so it runs once the page is built; the
                ' script tags themselves come from the final True below, whatever addScriptTag is.
                Script = "$(document).ready(function() {   " & Script & "});"
            End If
            ' The current second plus a Rnd value gives each call its own key, since ScriptManager
            ' registers a repeated type and key only once.
            ScriptManager.RegisterClientScriptBlock(oPage, oPage.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)
        End Sub

        Public Function GetDateString(ByVal dDate As Date, ByVal sFormat As String) As String
            ' Invariant culture keeps "/" literal, so "dd/MM/yyyy" gives "01/12/2026" on any
            ' server.
            Return dDate.ToString(sFormat, CultureInfo.InvariantCulture)
        End Function

        Public Function ConvertToDate(ByVal sDate As String, ByRef dDate As Date, ByVal sFormat As String) As Boolean
            ' The parse is exact: "1990-03-05" against "dd/MM/yyyy" returns False.
            Return Date.TryParseExact(sDate, sFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, dDate)
        End Function

        ''' <summary>Appends a line with the time, the message and the exception's type to App_Data/ErrorLog.txt.</summary>
        Public Sub AddToLogFile(ByVal sMessage As String, ByVal ex As Exception, ByVal s1 As String, ByVal s2 As String)
            ' s1 and s2 are not used; ex must not be Nothing, and AppendAllText creates the file
            ' when it is absent.
            File.AppendAllText(Web.Hosting.HostingEnvironment.MapPath("~/App_Data/ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & sMessage & " (" & ex.GetType().FullName & ")" & vbCrLf)
        End Sub

    End Class
End Namespace
