Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The out-patient visits.</summary>
    Public Class VisitBLL

        ''' <summary>The patient's visit to the doctor, or Nothing when there is no such visit.</summary>
        Public Function GetVisit(ByVal visitNo As String, ByVal ptNo As String, ByVal doCode As String, ByVal hoCode As String) As VisitDto
            Dim dt As DataTable = GetTable("SELECT isdonor FROM visit WHERE visit_no = @p0 AND pt_no = @p1 AND do_code = @p2", visitNo, ptNo, doCode)
            If dt.Rows.Count = 0 Then Return Nothing
            Return New VisitDto With {.IsDonor = dt.Rows(0)("isdonor") = "Y"}
        End Function

        ''' <summary>Marks (Y) or unmarks (N) the visit's patient as a donor.</summary>
        Public Function SetPatientAsDonor(ByVal visitNo As String, ByVal doCode As String, ByVal donor As String) As Boolean
            Return Execute("UPDATE visit SET isdonor = @p2 WHERE visit_no = @p0 AND do_code = @p1", visitNo, doCode, donor) > 0
        End Function

    End Class
End Namespace
