Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The flags of visits and patients.</summary>
    Public Class ReferenceBLL

        ''' <summary>Whether the visit is an emergency.</summary>
        Public Function CheckEmergency(ByVal visitNo As String) As Boolean
            Return GetTable("SELECT 1 FROM visit WHERE visit_no = @p0 AND emergency = 'Y'", visitNo).Rows.Count > 0
        End Function

        ''' <summary>The patient's infection status: CN contagious, VL vulnerable, or "".</summary>
        Public Function CheckInfectionStatus(ByVal ptNo As String) As String
            Dim dt As DataTable = GetTable("SELECT infectionstatus FROM patient WHERE pt_no = @p0", ptNo)
            Return If(dt.Rows.Count > 0, dt.Rows(0)("infectionstatus").ToString, "")
        End Function

    End Class
End Namespace
