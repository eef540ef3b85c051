Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>Nursing notes.</summary>
    Public Class IPNursingNotesBLL

        ''' <summary>The doctor's department code, or "".</summary>
        Public Function GetDepartmentByDoCode(ByVal doCode As String) As String
            ' If several rows match, only the first row's department is used.
            Dim dt As DataTable = GetTable("SELECT dept_code FROM doctor WHERE do_code = @p0", doCode)
            ' A DBNull dept_code also becomes "" through ToString.
            Return If(dt.Rows.Count > 0, dt.Rows(0)("dept_code").ToString, "")
        End Function

    End Class
End Namespace
