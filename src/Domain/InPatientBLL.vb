Namespace Cylaza.Mediware.CAS.Domain
    Public Class InPatientBLL

        ''' <summary>The patients admitted now, that is with no discharge date.</summary>
        Public Function GetInPatientList(ByVal s1 As String, ByVal s2 As String, ByVal b3 As Boolean, ByVal d4 As Date, ByVal b5 As Boolean, ByVal s6 As String, ByVal s7 As String, ByVal s8 As String, ByVal b9 As Boolean, ByVal s10 As String) As DataTable
            ' None of the ten arguments is used, so every caller gets the same rows: one per
            ' inpatient record whose discharge_date is NULL, in the database's order.
            Return Db.Query("SELECT pt_no, ip_no, ipd_date, do_code FROM inpatient WHERE discharge_date IS NULL")
        End Function

    End Class
End Namespace
