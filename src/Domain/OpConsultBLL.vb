Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Out-patient consultation: visits, references, tele-consultation and review dates.</summary>
    Public Class OpConsultBLL

        ''' <summary>The patient's latest admission with its doctor.</summary>
        Public Function GetLastAdmission(ByVal ptNo As String) As DataTable
            Return GetTable("SELECT a.ipd_date, a.ipd_disc, d.doc_name FROM ip_admission a JOIN doctor d ON d.do_code = a.do_code " &
                            "WHERE a.pt_no = @p0 ORDER BY a.ipd_date DESC LIMIT 1", ptNo)
        End Function

        ''' <summary>The tele-consult details of the visit's appointment.</summary>
        Public Function GetAppointmentInfoByVisit(ByVal visitNo As String) As DataTable
            Return GetTable("SELECT a.meetingid, a.adc_teleconsult, a.invitationsend, a.adc_teleconsultid, a.adc_teleconsulttime, a.do_code, a.mh_code, a.pt_no, " &
                            "p.ptc_ptname AS ptc_name, a.bk_slno FROM appointment a JOIN patient p ON p.pt_no = a.pt_no WHERE a.visit_no = @p0", visitNo)
        End Function

        ''' <summary>The tele-consult details of the visit itself (internal tele-consult): the visit number is the meeting id.</summary>
        Public Function GetTeleConsultInfoByVisit(ByVal visitNo As String) As DataTable
            Return GetTable("SELECT v.visit_no AS meetingid, 'Y' AS adc_teleconsult, v.invitationsend, v.adc_teleconsultid, v.adc_teleconsulttime, v.do_code, v.mh_code, v.pt_no, " &
                            "p.ptc_ptname AS ptc_name, '' AS bk_slno FROM visit v JOIN patient p ON p.pt_no = v.pt_no WHERE v.visit_no = @p0", visitNo)
        End Function

        ''' <summary>The doctor's tele-consult settings in that hospital.</summary>
        Public Function GetTeleConsultSettings(ByVal doCode As String, ByVal hoCode As String) As DataTable
            Return GetTable("SELECT doc_internalteleconsult, sac_alias, doc_name, doc_teleconsultappid, doc_teleconsultappkey, doc_teleconsultappsecret " &
                            "FROM doctor WHERE do_code = @p0 AND mh_code = @p1", doCode, hoCode)
        End Function

        ''' <summary>Records when and by whom the doctor started the visit's tele-consultation.</summary>
        Public Function UpdateTeleConsultStart(ByVal visitNo As String, ByVal doCode As String, ByVal startTime As Date, ByVal userCode As String) As Boolean
            Return Execute("UPDATE visit SET teleconsultstart = @p2, teleconsultstartuser = @p3 WHERE visit_no = @p0 AND do_code = @p1",
                           visitNo, doCode, startTime, userCode) > 0
        End Function

        ''' <summary>
        ''' Keeps the meeting token of the invitation and marks it sent: on the appointment, or on the
        ''' visit when there is no appointment (internal tele-consult).
        ''' </summary>
        Public Function SaveTeleConsultInvitation(ByVal bkSlNo As String, ByVal mhCode As String, ByVal meetingId As String, ByVal visitDate As Date, ByVal visitNo As String, ByVal doCode As String) As Boolean
            If bkSlNo <> "" Then
                Return Execute("UPDATE appointment SET adc_teleconsultid = @p2, adc_teleconsulttime = @p3, invitationsend = 'Y' WHERE bk_slno = @p0 AND mh_code = @p1",
                               bkSlNo, mhCode, meetingId, visitDate) > 0
            End If
            Return Execute("UPDATE visit SET adc_teleconsultid = @p2, adc_teleconsulttime = @p3, invitationsend = 'Y' WHERE visit_no = @p0 AND do_code = @p1",
                           visitNo, doCode, meetingId, visitDate) > 0
        End Function

        ''' <summary>Saves whether the visit's consultation is hidden: True or False, or the error's message.</summary>
        Public Function saveHiddenConsult(ByVal ptNo As String, ByVal visitNo As String, ByVal doCode As String, ByVal hiddenConsult As String, ByVal visitDate As Date) As Object
            Try
                Return Execute("UPDATE visit SET hiddenconsult = @p3 WHERE pt_no = @p0 AND visit_no = @p1 AND do_code = @p2 AND visitdate::date = @p4::date",
                               ptNo, visitNo, doCode, hiddenConsult, visitDate) > 0
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function

        ''' <summary>The doctor's consultation of the visit; OpnKey is 0 when there is none.</summary>
        Public Function GetOpConsultation(ByVal visitNo As String, ByVal ptNo As String, ByVal doCode As String, ByVal hidden As String) As OpConsultDto
            Dim dto As New OpConsultDto
            Dim dt As DataTable = GetTable("SELECT * FROM op_consult WHERE visit_no = @p0 AND pt_no = @p1 AND do_code = @p2", visitNo, ptNo, doCode)
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                dto.OpnKey = row("opn_key")
                dto.VisitSlNo = row("visit_no")
                dto.PatientNo = row("pt_no")
                dto.DoctorCode = row("do_code")
                dto.VisitDate = row("visit_date")
                If Not IsDBNull(row("review_date")) Then dto.ReviewDate = row("review_date")
                dto.UserCode = row("user_code").ToString
            End If
            Return dto
        End Function

        ''' <summary>The OP reference of the visit.</summary>
        Public Function GetReferenceDetails(ByVal ptNo As String, ByVal visitNo As String) As DataTable
            Return GetTable("SELECT doctor, specialityname, cdate, requesteddate FROM reference WHERE req_type = 'OP' AND pt_no = @p0 AND visit_no = @p1", ptNo, visitNo)
        End Function

        ''' <summary>The patient's clinical problem, the latest first.</summary>
        Public Function GetClinicalProblemDetails(ByVal ptNo As String) As DataTable
            Return GetTable("SELECT cpc_clproblem FROM clinical_problem WHERE pt_no = @p0 ORDER BY entered DESC", ptNo)
        End Function

        ''' <summary>The visit's consultation status and re-consult flag.</summary>
        Public Function GetReconsultstatus(ByVal visitNo As String, ByVal doCode As String) As DataTable
            Return GetTable("SELECT vsc_status, reconsult FROM visit WHERE visit_no = @p0 AND do_code = @p1", visitNo, doCode)
        End Function

        ''' <summary>Puts the consulted visit back to re-consult.</summary>
        Public Function ChangeReconsultStatus(ByVal visitNo As String, ByVal doCode As String) As Boolean
            Return Execute("UPDATE visit SET reconsult = 'Y' WHERE visit_no = @p0 AND do_code = @p1 AND vsc_status = 'C'", visitNo, doCode) > 0
        End Function

        ''' <summary>The dates of the patient's visits.</summary>
        Public Function GetOpVisits(ByVal ptNo As String, ByVal doCode As String, ByVal visitCount As Integer, ByVal hidden As String) As DataTable
            Return GetTable("SELECT visitdate::date AS visitdate FROM visit WHERE pt_no = @p0 ORDER BY visitdate DESC", ptNo)
        End Function

    End Class
End Namespace
