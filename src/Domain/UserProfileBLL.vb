Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The users' profiles; the consultation page only creates it.</summary>
    Public Class UserProfileBLL
    End Class
End Namespace
