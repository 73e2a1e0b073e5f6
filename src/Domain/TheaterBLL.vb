Namespace Cylaza.Mediware.CAS.Domain
    Public Class TheaterBLL

        ''' <summary>The patient's operation theatre visits.</summary>
        Public Function GetVisitKey(ByVal sPatientNo As String, ByVal dDate As Date) As DataTable
            ' dDate is ignored; the query returns every theater_visit row for the patient number,
            ' whatever its visit_date.
            Return Db.Query("SELECT visit_key, pt_no, visit_date FROM theater_visit WHERE pt_no = @p0", sPatientNo)
        End Function

    End Class
End Namespace
