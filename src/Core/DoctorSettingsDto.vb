Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>A doctor's own settings for the consultation page.</summary>
    Public Class DoctorSettingsDto
        ''' <summary>
        ''' SettingsBLL.GetDoctorSettings fills these from the doctor's doctor_settings row; with no
        ''' saved row they keep 0, "" and False.
        ''' </summary>
        Public Property FixedConsultPanel As Integer
        Public Property ShowLabResultsInRightPanel As String = ""
        Public Property DefaultHistoryDisplay As String = ""
        Public Property ShowVitalsInRightPanel As String = ""
        Public Property Mlcmark As String = ""
        Public Property ReviewonMandatory As Boolean
    End Class
End Namespace
