Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Prescriptions and the review date of a consultation.</summary>
    Public Class PrescriptionBLL

        ''' <summary>Saves the consultation's review date, adding the consultation when there is none.</summary>
        Public Function SaveReviewdt(ByVal dto As OpConsultDto) As Boolean
            Return Execute("INSERT INTO op_consult (visit_no, pt_no, do_code, visit_date, review_date, user_code) VALUES (@p0, @p1, @p2, @p3, @p4, @p5) " &
                           "ON CONFLICT (visit_no, do_code) DO UPDATE SET review_date = @p4, user_code = @p5",
                           dto.VisitSlNo, dto.PatientNo, dto.DoctorCode, dto.VisitDate, If(dto.ReviewDate = Nothing, CObj(DBNull.Value), dto.ReviewDate), dto.UserCode) > 0
        End Function

    End Class
End Namespace
