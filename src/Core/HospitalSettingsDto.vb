Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>The hospital-wide settings the consultation page reads.</summary>
    Public Class HospitalSettingsDto
        Public Property Docwisepatremarks As String = ""
        Public Property WebImagePath As String = ""
        Public Property DefaultUnitOfTemp As String = ""
    End Class
End Namespace
