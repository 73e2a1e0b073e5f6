Namespace Cylaza.Mediware.CAS.Domain
    Public Class PatientBLL

        ''' <summary>The patients that meet the criteria, ordered by patient no.; = compares exactly, LIKE finds the value anywhere in the field, ignoring case.</summary>
        Public Function RetrieveAsDt(ByVal cr As Criteria, ByVal s1 As String, ByVal s2 As String) As DataTable
            Dim sSql As String = "SELECT * FROM patient"
            Dim oValues As New List(Of Object)
            For Each c As Object() In cr
                sSql &= If(oValues.Count = 0, " WHERE ", " " & c(3) & " ") & c(0) & If(c(1) = "LIKE", " ILIKE '%' || @p" & oValues.Count & " || '%'", " = @p" & oValues.Count)
                oValues.Add(c(2))
            Next
            Return Db.Query(sSql & " ORDER BY PtNo", oValues.ToArray())
        End Function

        ''' <summary>Patient numbers are stored upper-case.</summary>
        Public Function PatientNumberConvert(ByVal sPatientNo As String) As String
            Return sPatientNo.Trim.ToUpper
        End Function

    End Class
End Namespace
