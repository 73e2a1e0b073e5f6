' Drives the running site (./test.sh starts it and loads data.sql) over HTTP as a browser does.
Public Class PageTests
    ''' <summary>
    ''' The cookie container carries the session cookie from SignIn to later requests; xUnit builds
    ''' a new PageTests for each test, so each test starts signed out.
    ''' </summary>
    Private ReadOnly oClient As New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer})
    ''' <summary>
    ''' Holds the last response body; PostBack scrapes its hidden fields and Patients reads its
    ''' grid, so both act on whatever Send fetched most recently.
    ''' </summary>
    Private sHtml As String

    Private Function Send(ByVal sPath As String, ByVal oForm As Dictionary(Of String, String)) As String
        Dim sUrl As String = "http://localhost:8080/" & sPath
        ' Nothing means a GET, otherwise a url-encoded form POST; .Result blocks until the body
        ' has been read.
        sHtml = If(oForm Is Nothing, oClient.GetAsync(sUrl), oClient.PostAsync(sUrl, New FormUrlEncodedContent(oForm))).Result.Content.ReadAsStringAsync().Result
        Return sHtml
    End Function

    Private Sub SignIn()
        ' Its response is the patient-select page itself, which the next PostBack scrapes for
        ' hidden state.
        Send("Login.aspx?Module=Pharmacy", New Dictionary(Of String, String) From {{"UserCode", "U1"}})
    End Sub

    ' Posts the page back with its hidden state, the event and the given field name/value pairs.
    Private Function PostBack(ByVal sTarget As String, ByVal sArgument As String, ByVal ParamArray sFields() As String) As String
        Dim oForm As New Dictionary(Of String, String)
        ' Copies ASP.NET's hidden fields whose names start with two underscores, such as
        ' __VIEWSTATE; the pattern needs name, id and value in that order.
        For Each m As Match In Regex.Matches(sHtml, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            oForm(m.Groups(1).Value) = m.Groups(2).Value
        Next
        oForm("__EVENTTARGET") = sTarget
        oForm("__EVENTARGUMENT") = sArgument
        ' Fields come as name, value pairs; an odd count makes sFields(i + 1) throw.
        For i As Integer = 0 To sFields.Length - 1 Step 2
            oForm(sFields(i)) = sFields(i + 1)
        Next
        Return Send("issuetopatientpatientselect.aspx?Module=Pharmacy", oForm)
    End Function

    Private Function Search(ByVal ParamArray sFields() As String) As String
        SignIn()
        Return PostBack("btnSearch", "", sFields)
    End Function

    ' The patient numbers in the grid, comma-separated.
    Private Function Patients() As String
        Return String.Join(",", From m As Match In Regex.Matches(sHtml, "hidPtNo_\d+""[^>]*value=""(\w+)""") Select m.Groups(1).Value)
    End Function

    <Fact>
    Public Sub Page_needs_a_signed_in_user()
        Assert.Contains("<p>Session Expired.</p>", Send("issuetopatientpatientselect.aspx", Nothing))
        SignIn()
        Assert.Contains("id=""txtSearchPatientID""", sHtml)
    End Sub

    <Fact>
    Public Sub Search_fills_the_grid_with_the_page_size_from_hidHeight()
        ' hidHeight "2" makes two rows a page; further silva matches leave a pager link to page 2.
        Search("txtSearchFullName", "silva", "hidHeight", "2")
        Assert.Equal("PT100,PT101", Patients())
        Assert.Contains("Page$2", sHtml)
    End Sub

    <Fact>
    Public Sub Paging_reruns_the_search()
        Search("txtSearchFullName", "silva", "hidHeight", "2")
        ' The criteria are posted again because paging reruns the search rather than reusing the
        ' first result.
        PostBack("grdPatients", "Page$2", "txtSearchFullName", "silva", "hidHeight", "2")
        Assert.Equal("PT102,PT103", Patients())
    End Sub

    <Fact>
    Public Sub Picking_an_admitted_patient_opens_the_request_entry()
        Search("txtSearchFullName", "silva")
        ' The row index counts within the current page; the arguments are expected to come from
        ' PT100's open inpatient record in the loaded data.
        Assert.Contains("SwitchtoRequestEntryPage('PT100','IP1','01/12/2026','DR7','Pharmacy')", PostBack("grdPatients", "SelectItem$0"))
    End Sub

    <Fact>
    Public Sub Discharged_or_never_admitted_patients_are_not_admitted()
        Search("txtSearchFullName", "silva", "hidHeight", "2")
        ' Index 1 is PT101 on page one and PT103 on page two, per the paging tests above.
        Assert.Contains("Patient is not admitted", PostBack("grdPatients", "SelectItem$1"))
        PostBack("grdPatients", "Page$2", "txtSearchFullName", "silva", "hidHeight", "2")
        Assert.Contains("Patient is not admitted", PostBack("grdPatients", "SelectItem$1"))
    End Sub

    <Fact>
    Public Sub Clear_empties_the_fields_and_hides_the_list()
        Search("txtSearchFullName", "silva")
        PostBack("btnClear", "", "txtSearchFullName", "silva")
        Assert.DoesNotContain("SearchListDiv", sHtml)
        Assert.Contains("id=""txtSearchFullName"" type=""text"" value=""""", sHtml)
    End Sub

    <Fact>
    Public Sub Type_R_rows_are_light_yellow()
        Search("txtSearchFullName", "silva")
        Assert.Matches("lblPtNo_0"" style=""background-color:LightYellow;"">PT100<", sHtml)
        Assert.Matches("lblPtNo_1"" style=""background-color:White;"">PT101<", sHtml)
    End Sub

    <Fact>
    Public Sub IsEmail_checks_the_address()
        Assert.True(New IssueToPatientPatientSelect().IsEmail("anna@example.org"))
        Assert.False(New IssueToPatientPatientSelect().IsEmail("anna.example.org"))
    End Sub

    <Fact>
    Public Sub Warnings_for_no_criteria_a_bad_date_and_no_patient()
        ' With no fields, only the button event is posted, which gives the no-criteria warning.
        Assert.Contains("ShowError('Warning','Give atleast one criteria')", Search())
        Assert.Contains("ShowError('Warning','Invalid date format')", Search("txtSearchDOB", "1990-03-05"))
        ' The slash form is accepted where the dashed form was rejected, and it matches PT100
        ' alone.
        Search("txtSearchDOB", "05/03/1990")
        Assert.Equal("PT100", Patients())
        Assert.Contains("ShowError('Warning','No patient found in given criteria')", Search("txtSearchFullName", "nobody"))
    End Sub

    <Fact>
    Public Sub Patient_number_is_upper_cased_and_written_back()
        ' Spaces, case and the apostrophe are all expected to vanish, and the cleaned number is
        ' written back both by script and in the field.
        Search("txtSearchPatientID", " pt'100 ")
        Assert.Equal("PT100", Patients())
        Assert.Contains("$('#txtSearchPatientID').val('PT100')", sHtml)
        Assert.Contains("id=""txtSearchPatientID"" type=""text"" value=""PT100""", sHtml)
    End Sub

    <Fact>
    Public Sub Like_finds_part_of_a_field_ignoring_case_and_equals_matches_whole()
        ' Partial, case-insensitive matches on both fields leave only PT103.
        Search("txtSearchMobile", "4445", "txtSearchFullName", "SILVA")
        Assert.Equal("PT103", Patients())
        Search("txtSearchGender", "f")
        Assert.Equal("PT100,PT102", Patients())
        ' PT10 is a prefix of existing numbers, yet the patient ID is compared whole, so nothing
        ' matches.
        Assert.Contains("No patient found", Search("txtSearchPatientID", "PT10"))
    End Sub

    <Fact>
    Public Sub A_failed_pick_or_search_is_logged()
        ' Four levels up from the test output folder reaches src/App_Data/ErrorLog.txt, the file
        ' AddToLogFile appends to.
        Dim sLog As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        ' Counting the existing lines lets the asserts look only at entries this test adds.
        Dim iBefore As Integer = If(IO.File.Exists(sLog), IO.File.ReadAllLines(sLog).Length, 0)
        Search("txtSearchFullName", "silva")
        ' Stopping the PostgreSQL cluster makes the next database calls fail; Finally restarts it
        ' even if a postback throws.
        Diagnostics.Process.Start("pg_ctlcluster", "15 main stop").WaitForExit()
        Try
            PostBack("grdPatients", "SelectItem$0")
            ' This is posted directly rather than through Search, which would sign in again first.
            PostBack("btnSearch", "", "txtSearchFullName", "silva")
        Finally
            Diagnostics.Process.Start("pg_ctlcluster", "15 main start").WaitForExit()
        End Try
        Assert.Contains("ShowError('Error','Patient search failed')", sHtml)
        Dim sLines() As String = IO.File.ReadAllLines(sLog).Skip(iBefore).ToArray()
        ' Lines appear in call order: the pick's entry first, then the search's.
        Assert.Contains("Method : grdPatients_RowCommand", sLines(0))
        Assert.Contains("Method : SearchPatient", sLines(1))
    End Sub
End Class
