Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>The mandatory page parameters; the consultation page only creates it.</summary>
    Public Class MandatoryPageParameterSettingBLL
    End Class
End Namespace
