Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The patients' vital signs.</summary>
    Public Class VitalsBLL

        ''' <summary>The vitals the doctor marked for the right panel: the DVC_VITALNAME column alone.</summary>
        Public Function SelecteVitalsforRightPanel(ByVal doCode As String) As DataTable
            Return GetTable("SELECT dvc_vitalname FROM doctor_vital WHERE do_code = @p0", doCode)
        End Function

        ''' <summary>The patient's newest vital-sign entries, each with the panic limits of every vital.</summary>
        Public Function RetrieveByVisitDateinRightPanel(ByVal ptNo As String, ByVal maxRows As Integer, ByVal visitDate As Object) As DataTable
            Return GetTable("SELECT v.*, l.* FROM vital_sign v LEFT JOIN vital_panic_limits l ON true WHERE v.pt_no = @p0 ORDER BY v.ent_date DESC LIMIT @p1", ptNo, maxRows)
        End Function

    End Class
End Namespace
