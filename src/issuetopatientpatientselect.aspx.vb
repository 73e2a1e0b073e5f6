' Lets a user search patients by several optional fields, lists the matches in a paged grid, and,
' when a row is picked, checks that the patient is currently admitted before passing the patient
' number, inpatient number, admission date and admitting doctor to client script. Searching and
' paging both go through SearchPatient, which rebuilds its criteria from the text boxes every
' time, so changing page reruns the query with whatever the boxes hold then. All user feedback is
' sent as registered client script blocks rather than server-rendered text.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web.Security
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports System.Data
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core
Imports System.IO

Partial Class IssueToPatientPatientSelect
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Len of a missing session value is 0, so an absent user code also redirects, and the
        ' redirect ends the response before any later code runs.
        If Len(Session("UserCode")) <= 0 Then
            Response.Redirect("ErrorForm.aspx?Message=Session Expired.")
        End If
        If Not IsPostBack Then
        End If
    End Sub
    Protected Sub btnSearch_ServerClick(sender As Object, e As EventArgs) Handles btnSearch.ServerClick
        ' Clears and hides any earlier message before the new results arrive.
        ShowMessage("")
        SearchPatient()

    End Sub
    Protected Sub grdPatients_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles grdPatients.PageIndexChanging
        ' PageIndex must be set before SearchPatient binds, so the grid shows the requested page;
        ' results are queried again, not cached.
        grdPatients.PageIndex = e.NewPageIndex
        SearchPatient()
    End Sub
    Protected Sub grdPatients_RowCommand(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewCommandEventArgs) Handles grdPatients.RowCommand
        Dim xGenFunc As New GenFunction

        Try
            If e.CommandName = "SelectItem" Then

                Dim iCnt As Integer = 0
                Dim ipno As String = ""
                ' CommandArgument is used as an index into the rows of the page currently shown,
                ' and the patient number comes from that row's hidden field.
                Dim strPatientNo As String = DirectCast(grdPatients.Rows(e.CommandArgument).FindControl("hidPtNo"), HtmlInputHidden).Value.Trim
                Dim dtOperation As DataTable = (New Cylaza.Mediware.CAS.Domain.TheaterBLL).GetVisitKey(strPatientNo, DateTime.MinValue)
                If dtOperation.Rows.Count > 0 Then
                    iCnt = 1

                End If

                ' Fetches the whole inpatient list unfiltered and filters it in memory; quotes are
                ' doubled so a number such as O'Neil becomes [pt_no]='O''Neil' and stays a literal
                ' in the Select expression.
                Dim drIpdList() As DataRow = (New InPatientBLL).GetInPatientList("", "", False, DateTime.MinValue, False, "", "", "", False, "").Select("[pt_no]='" & strPatientNo.Replace("'", "''") & "'")

                Dim strAdmDate = ""
                Dim strAdmDoctor = ""

                ' Only the first matching admission is used; with no match a warning is shown and
                ' nothing is sent to the client.
                If drIpdList.Count > 0 Then
                    iCnt = 1
                    ipno = drIpdList(0)("IP_NO")
                    ' A null admission date would make CDate throw, which ends in the logging
                    ' Catch below.
                    strAdmDate = xGenFunc.GetDateString(CDate(drIpdList(0)("IPD_DATE")), "dd/MM/yyyy")
                    strAdmDoctor = drIpdList(0)("do_Code")

                Else
                    xGenFunc.RunScript(Me, "ShowError('Warning','Patient is not admitted');", True)
                    Exit Sub
                End If


                Dim Mode As String = Request.Item("Module")


                ' Each value is JavaScript-string-encoded because it sits inside a single-quoted
                ' literal; passing True wraps the call in document.ready.
                RunScript("SwitchtoRequestEntryPage('" & System.Web.HttpUtility.JavaScriptStringEncode(strPatientNo) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(ipno) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(strAdmDate) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(strAdmDoctor) & "','" & System.Web.HttpUtility.JavaScriptStringEncode(Mode) & "')", True)

            End If
        Catch ex As Exception
            ' Failures are only logged; the user sees no message from this handler.
            xGenFunc.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub
    Private Sub SearchPatient()

        Dim objPatientBLL As New Cylaza.Mediware.CAS.Domain.PatientBLL
        Dim cr As New Cylaza.Mediware.CAS.Core.Criteria
        ' Quotes are removed and values trimmed, then written back to the boxes, so the cleaned
        ' values are what the user sees after the postback.
        txtSearchPatientID.Value = txtSearchPatientID.Value.Replace("'", "").Trim
        txtSearchMobile.Value = txtSearchMobile.Value.Replace("'", "").Trim
        txtSearchFullName.Value = txtSearchFullName.Value.Replace("'", "").Trim
        txtSearchGender.Value = txtSearchGender.Value.Replace("'", "").Trim
        txtSearchDOB.Value = txtSearchDOB.Value.Replace("'", "").Trim
        txtSearchEmail.Value = txtSearchEmail.Value.Replace("'", "").Trim
        txtSearchNationality.Value = txtSearchNationality.Value.Replace("'", "").Trim
        cr.Clear()
        Dim dt As New DataTable

        Dim xGenFunc As New GenFunction

        Try

            grdPatients.DataSource = Nothing
            grdPatients.DataBind()

            ' The entered ID is normalised by PatientNumberConvert and written back both on the
            ' server and through script, so the visible box matches the value actually searched.
            If txtSearchPatientID.Value.Trim.Length > 0 Then
                txtSearchPatientID.Value = objPatientBLL.PatientNumberConvert(txtSearchPatientID.Value.Trim())
                RunScript("$('#txtSearchPatientID').val('" & System.Web.HttpUtility.JavaScriptStringEncode(txtSearchPatientID.Value) & "')")
                cr.Add("PtNo", "=", txtSearchPatientID.Value.Trim, "AND")

            End If
            If txtSearchMobile.Value.Trim.Length > 0 Then

                ' Mobile, name, email and nationality match with LIKE, while ID, gender and date
                ' of birth need equality; every criterion is joined with AND.
                cr.Add("PtMobile", "LIKE", txtSearchMobile.Value.Trim, "AND")

            End If
            If txtSearchFullName.Value.Trim.Length > 0 Then

                cr.Add("PtFullName", "LIKE", txtSearchFullName.Value.Trim, "AND")

            End If
            If txtSearchGender.Value.Trim.Length > 0 Then

                cr.Add("PtGender", "=", UCase(txtSearchGender.Value.Trim), "AND")

            End If
            If txtSearchDOB.Value.Trim.Length > 0 Then

                Dim dDOB As Date
                ' The date must parse as dd/MM/yyyy; otherwise the search stops with the grid left
                ' empty by the clearing above.
                If xGenFunc.ConvertToDate(txtSearchDOB.Value, dDOB, "dd/MM/yyyy") Then
                    cr.Add("PtDOB", "=", dDOB, "AND")
                Else
                    xGenFunc.RunScript(Me, "ShowError('Warning','Invalid date format');", False)
                    txtSearchDOB.Focus()
                    Exit Sub
                End If

            End If
            If txtSearchEmail.Value.Trim.Length > 0 Then

                cr.Add("PtEmail", "LIKE", txtSearchEmail.Value.Trim, "AND")

            End If
            If txtSearchNationality.Value.Trim.Length > 0 Then

                cr.Add("PtNationality", "LIKE", txtSearchNationality.Value.Trim, "AND")

            End If

            ' With no criteria the results area is still shown, but only with the emptied grid and
            ' a warning.
            If cr.Count() = 0 Then

                SearchListDiv.Visible = True
                SearchListDiv.Style("Display") = "block"
                xGenFunc.RunScript(Me, "ShowError('Warning','Give atleast one criteria');", False)
                txtSearchPatientID.Focus()
                Exit Sub

            End If

            dt = objPatientBLL.RetrieveAsDt(cr, "", "")

            ' hidHeight carries a row count from the page; Val("12") gives 12 rows per page, while
            ' an empty or non-numeric value gives 0 and keeps the grid's existing page size.
            If Val(hidHeight.Value) > 1 Then
                grdPatients.PageSize = Val(hidHeight.Value)
            End If
            grdPatients.DataSource = dt
            grdPatients.DataBind()
            ' An empty result still shows the results area, together with a warning.
            If dt.Rows.Count = 0 Then

                xGenFunc.RunScript(Me, "ShowError('Warning','No patient found in given criteria');", False)
                txtSearchPatientID.Focus()

            End If
            SearchListDiv.Visible = True
            SearchListDiv.Style("Display") = "block"

        Catch ex As Exception
            ' A failed search is logged and reported; the grid stays empty from the clearing above.
            xGenFunc.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            xGenFunc.RunScript(Me, "ShowError('Error','Patient search failed');", False)
            dt.Dispose()
        End Try
    End Sub
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"

        End If
        ' The key joins the current time to the second with a random number, so several blocks
        ' registered in one request usually get distinct keys; a repeated key would cause the
        ' later block to be ignored.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(1500), Script, True)

    End Sub
    Private Sub ShowMessage(sMessage As String, Optional bAutoHide As Boolean = True)
        Dim sScript As String
        If sMessage = "" Then
            sScript = "$('#divMessage').html('').hide();"
        Else
            sScript = "$('#divMessage').html('" & sMessage & "');$('#divMessage').show();"
            If bAutoHide Then
                ' Auto-hidden messages fade out after six seconds; otherwise they stay until the
                ' next search clears them.
                sScript &= "$('#divMessage').delay(6000).fadeOut('slow');"
            End If
        End If
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType(), DateTime.Now.ToString("yyyyMMddHHmmss") & Rnd(500), sScript, True)
    End Sub
    ''' <summary>
    ''' Resets every search box and hides the results area; the grid's data is not rebound here.
    ''' </summary>
    Protected Sub btnClear_ServerClick(sender As Object, e As EventArgs) Handles btnClear.ServerClick
        txtSearchDOB.Value = ""
        txtSearchEmail.Value = ""
        txtSearchFullName.Value = ""
        txtSearchGender.Value = ""
        txtSearchMobile.Value = ""
        txtSearchNationality.Value = ""
        txtSearchPatientID.Value = ""
        SearchListDiv.Visible = False
        SearchListDiv.Style("Display") = "none"

    End Sub
    Public Function IsEmail(ByVal email As String) As Boolean

        ' Static keeps one compiled Regex per page instance across calls, and the pattern is
        ' case-sensitive, so upper-case letters do not match.
        Static emailCheck As Regex = New Regex("^[_a-z0-9-]+(.[a-z0-9-]+)@[a-z0-9-]+(.[a-z0-9-]+)*(.[a-z]{2,4})$")

        Return emailCheck.IsMatch(email)

    End Function

    Protected Function SetRowColor(ByVal sRowType As String) As System.Drawing.Color
        ' "R" gives light yellow and any other value gives white; IIf evaluates both colours and
        ' returns an Object that is converted to Color.
        Return IIf(sRowType = "R", System.Drawing.Color.LightYellow, System.Drawing.Color.White)
    End Function

End Class
