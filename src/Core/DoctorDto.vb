Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>A doctor as the consultation page shows him: salutation, name and qualification.</summary>
    Public Class DoctorDto
        Public Property Salutation As String = ""
        Public Property DocName As String = ""
        Public Property DocQualification As String = ""
    End Class
End Namespace
