Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>In-patient consultation.</summary>
    Public Class IPConsultBLL

        ''' <summary>The reference (transfer) of that request number and type.</summary>
        Public Function GetReferrenceTransferDetails(ByVal cvSlNo As String, ByVal reqType As String) As DataTable
            Return GetTable("SELECT doctor, specialityname, cdate, requesteddate FROM reference WHERE cv_slno = @p0 AND req_type = @p1", cvSlNo, reqType)
        End Function

    End Class
End Namespace
