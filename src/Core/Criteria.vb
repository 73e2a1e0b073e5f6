Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>Search conditions: each holds a field, an operator (= or LIKE), a value and the conjunction that joins it to the conditions before it.</summary>
    Public Class Criteria
        Inherits List(Of Object())

        Public Overloads Sub Add(ByVal sField As String, ByVal sOperator As String, ByVal oValue As Object, ByVal sConjunction As String)
            MyBase.Add(New Object() {sField, sOperator, oValue, sConjunction})
        End Sub
    End Class
End Namespace
