Imports Cylaza.Mediware.CAS.Core

Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The hospital's and the doctors' settings and the service parameters.</summary>
    Public Class SettingsBLL

        ''' <summary>
        ''' Only the first row of hospital_settings is read; with no row, every property keeps its
        ''' "" default.
        ''' </summary>
        Public Function GetHospitalSettings() As HospitalSettingsDto
            Dim dto As New HospitalSettingsDto
            Dim dt As DataTable = GetTable("SELECT * FROM hospital_settings LIMIT 1")
            If dt.Rows.Count > 0 Then
                ' Each column is read by name and converted to a String property, so the columns
                ' docwisepatremarks, webimagepath and defaultunitoftemp must exist in the table.
                dto.Docwisepatremarks = dt.Rows(0)("docwisepatremarks")
                dto.WebImagePath = dt.Rows(0)("webimagepath")
                dto.DefaultUnitOfTemp = dt.Rows(0)("defaultunitoftemp")
            End If
            Return dto
        End Function

        ''' <summary>The doctor's settings; the defaults when the doctor has saved none.</summary>
        Public Function GetDoctorSettings(ByVal doCode As String) As DoctorSettingsDto
            ' Starts from the DTO's defaults (0, "", False), which are returned unchanged when the
            ' doctor has no row.
            Dim dto As New DoctorSettingsDto
            Dim dt As DataTable = GetTable("SELECT * FROM doctor_settings WHERE do_code = @p0", doCode)
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)
                ' Only the first matching row is used; fixedconsultpanel is converted to Integer
                ' and reviewonmandatory to Boolean.
                dto.FixedConsultPanel = row("fixedconsultpanel")
                dto.ShowLabResultsInRightPanel = row("showlabresultsinrightpanel")
                dto.DefaultHistoryDisplay = row("defaulthistorydisplay")
                dto.ShowVitalsInRightPanel = row("showvitalsinrightpanel")
                dto.Mlcmark = row("mlcmark")
                dto.ReviewonMandatory = row("reviewonmandatory")
            End If
            Return dto
        End Function

        ''' <summary>The SMS template and message category of the module's service parameter.</summary>
        Public Function GetServiceParam(ByVal moduleCode As String, ByVal paramName As String) As DataTable
            ' Both the module and the parameter name must match; when nothing matches, an empty
            ' table is returned rather than Nothing.
            Return GetTable("SELECT smstemplate, moc_desc FROM service_param WHERE module = @p0 AND param_name = @p1", moduleCode, paramName)
        End Function

    End Class
End Namespace
