Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The registration of visits.</summary>
    Public Class RegistrationBLL

        ''' <summary>The external hospital and doctor that referred the visit.</summary>
        Public Function GetRefhospitaldoctor(ByVal visitNo As String, ByVal hoCode As String) As DataTable
            Return GetTable("SELECT rhc_desc, ref_doc_name AS doc_name FROM visit WHERE visit_no = @p0 AND (rhc_desc IS NOT NULL OR ref_doc_name IS NOT NULL)", visitNo)
        End Function

    End Class
End Namespace
