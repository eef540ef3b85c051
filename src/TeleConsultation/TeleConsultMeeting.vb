Namespace Cylaza.Mediware.TeleConsultation
    ''' <summary>A tele-consult meeting between a doctor and a patient, and the outcome of the last call on it.</summary>
    Public Class TeleConsultMeeting
        Public Property PatientID As String
        Public Property PatientName As String
        Public Property DoctorName As String
        Public Property MeetingId As String
        Public Property MeetingSubject As String
        Public Property StartTime As Date
        Public Property Duration As Integer
        Public Property Password As String
        Public Property MeetingStartUrl As String
        Public Property MeetingJoinUrl As String
        Public Property Success As Boolean
        Public Property ResponseMessage As String
    End Class
End Namespace
