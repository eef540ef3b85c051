Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>One out-patient consultation of a visit; OpnKey is 0 when none is saved.</summary>
    Public Class OpConsultDto
        Public Property OpnKey As Integer
        Public Property ReviewDate As Date
        Public Property DoctorCode As String = ""
        Public Property VisitSlNo As String = ""
        Public Property PatientNo As String = ""
        Public Property VisitDate As Date
        Public Property UserCode As String = ""
    End Class
End Namespace
