Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>A user's rights; the consultation page only creates it.</summary>
    Public Class UserRightsDto
    End Class
End Namespace
