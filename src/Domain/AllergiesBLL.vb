Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The patients' allergies.</summary>
    Public Class AllergiesBLL

        ''' <summary>
        ''' Up to maxRows of the patient's allergies of a kind: D drug allergies, X other allergies,
        ''' "" the general note (NKA: no known allergies).
        ''' </summary>
        Public Function RetrieveAsDt(ByVal ptNo As String, ByVal maxRows As Integer, ByVal kind As String) As DataTable
            Return GetTable("SELECT genericname, medicineitem, algytype, otherallergy FROM allergy WHERE pt_no = @p0 AND kind = @p1 LIMIT @p2", ptNo, kind, maxRows)
        End Function

    End Class
End Namespace
