Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Out-patient registration.</summary>
    Public Class OutPatientBLL

        ''' <summary>The insurance or scheme of the patient's visit.</summary>
        Public Function GetPtInsuranceScheme(ByVal ptNo As String, ByVal visitNo As String) As DataTable
            Return GetTable("SELECT schemecode, inscode, schemedesc FROM visit WHERE pt_no = @p0 AND visit_no = @p1", ptNo, visitNo)
        End Function

    End Class
End Namespace
