Namespace Cylaza.Mediware.TeleConsultation
    ''' <summary>The doctor's account with the tele-consult app, and the app's meeting URL.</summary>
    Public Class TeleConsultInfo
        Public Property OwnerId As String
        Public Property OwnerKey As String
        Public Property OwnerSecret As String
        Public Property TeleConsultApp As String
        Public Property TeleConsultAppUrl As String
    End Class
End Namespace
