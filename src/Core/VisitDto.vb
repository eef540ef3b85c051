Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>An out-patient visit.</summary>
    Public Class VisitDto
        ''' <summary>
        ''' VisitBLL.GetVisit sets this True only when isdonor is "Y".
        ''' </summary>
        Public Property IsDonor As Boolean
    End Class
End Namespace
