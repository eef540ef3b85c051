Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The patients and their remarks.</summary>
    Public Class PatientBLL

        ''' <summary>The patient's registration row.</summary>
        Public Function GetPatientById(ByVal ptNo As String, ByVal mobile As String, ByVal name As String, ByVal civilId As String, ByVal hoCode As String) As DataTable
            Return GetTable("SELECT * FROM patient WHERE pt_no = @p0", ptNo)
        End Function

        ''' <summary>The doctor's remarks on the patient.</summary>
        Public Function GetPatientRemarks(ByVal ptNo As String, ByVal doCode As String) As DataTable
            Return GetTable("SELECT drc_remarks, drc_viewstatus FROM doctor_remarks WHERE pt_no = @p0 AND do_code = @p1", ptNo, doCode)
        End Function

        ''' <summary>
        ''' With docwise Y, adds (status ADD) or updates (UPD) the doctor's remarks with their view
        ''' status; otherwise updates the patient's alert remarks.
        ''' </summary>
        Public Function SavePatientRemarks(ByVal ptNo As String, ByVal remarks As String, ByVal doCode As String, ByVal deptCode As String, ByVal viewStatus As String, ByVal docwise As String, ByVal status As String) As Boolean
            If docwise <> "Y" Then
                Return Execute("UPDATE patient SET ptalertremarks = @p1 WHERE pt_no = @p0", ptNo, remarks) > 0
            ElseIf status = "ADD" Then
                Return Execute("INSERT INTO doctor_remarks (pt_no, do_code, dept_code, drc_remarks, drc_viewstatus) VALUES (@p0, @p1, @p2, @p3, @p4)",
                               ptNo, doCode, deptCode, remarks, viewStatus) > 0
            Else
                Return Execute("UPDATE doctor_remarks SET dept_code = @p2, drc_remarks = @p3, drc_viewstatus = @p4 WHERE pt_no = @p0 AND do_code = @p1",
                               ptNo, doCode, deptCode, remarks, viewStatus) > 0
            End If
        End Function

    End Class
End Namespace
