Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The patients' lab results.</summary>
    Public Class LabResultBLL

        ''' <summary>How many lab tests the doctor marked for the right panel.</summary>
        Public Function SelecteLabResulsforRightPanel(ByVal doCode As String) As Integer
            Return GetTable("SELECT test_code FROM doctor_labtest WHERE do_code = @p0", doCode).Rows.Count
        End Function

        ''' <summary>The patient's results of the tests the doctor marked, from the day fromDate to the day toDate.</summary>
        Public Function GetLabResults(ByVal ptNo As String, ByVal fromDate As Date, ByVal toDate As Date, ByVal testCode As String, ByVal groupCode As String,
                                      ByVal deptCode As String, ByVal sampleNo As String, ByVal doCode As String, ByVal resultType As String,
                                      ByVal visitCount As Integer, ByVal visitNo As String, ByVal orderNo As Integer, ByVal hoCode As String) As DataTable
            Return GetTable("SELECT r.panic, r.abnormal, r.bmd_date, r.tsc_checked, r.pdc_print, r.tsc_result, r.tsc_resultsymbol, r.tsn_result, r.tsn_from_norm, r.tsn_to_norm " &
                            "FROM lab_result r JOIN doctor_labtest t ON t.test_code = r.test_code AND t.do_code = @p1 " &
                            "WHERE r.pt_no = @p0 AND r.bmd_date::date BETWEEN @p2::date AND @p3::date", ptNo, doCode, fromDate, toDate)
        End Function

    End Class
End Namespace
