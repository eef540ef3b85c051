Namespace Cylaza.Mediware.TeleConsultation
    ''' <summary>
    ''' Meetings live at the app's URL plus "&amp;id=" (the meeting id in base64url) and "&amp;jwt=" (a token
    ''' signed with the owner's secret that says who comes in): the doctor starts the meeting as its
    ''' host, the patient joins it as a guest.
    ''' </summary>
    Public Class TeleConsultation

        ''' <summary>
        ''' Creates the meeting of an invitation. A meeting is held at its meeting id, so that id is also
        ''' the token the caller keeps for later invitations; its URLs are filled in as GetMeetingInfo does.
        ''' </summary>
        Public Function GenerateInvitation(ByVal info As TeleConsultInfo, ByVal meeting As TeleConsultMeeting) As TeleConsultMeeting
            Return GetMeetingInfo(info, meeting)
        End Function

        ''' <summary>Fills in the meeting's start URL (the doctor's, as host) and join URL (the patient's, as guest).</summary>
        Public Function GetMeetingInfo(ByVal info As TeleConsultInfo, ByVal meeting As TeleConsultMeeting) As TeleConsultMeeting
            If Not CanMeet(info, meeting) Then Return meeting
            Dim gen As New GenFunction
            Dim id As String = gen.GetBase64Url(meeting.MeetingId)
            Dim patient As String = String.Format("""ptn"":""{0}"",""ptName"":""{1}""", meeting.PatientID, (meeting.PatientName & "").Replace("""", ""))
            meeting.MeetingStartUrl = info.TeleConsultAppUrl & "&id=" & id & "&jwt=" &
                gen.CreateJWT(String.Format("{{""mid"":""{0}"",""type"":""H"",""doc"":""{1}"",{2}}}", id, (meeting.DoctorName & "").Replace("""", ""), patient), info.OwnerSecret)
            meeting.MeetingJoinUrl = info.TeleConsultAppUrl & "&id=" & id & "&jwt=" &
                gen.CreateJWT(String.Format("{{""mid"":""{0}"",""type"":""G"",{1}}}", id, patient), info.OwnerSecret)
            Return meeting
        End Function

        ''' <summary>Whether a meeting can be held: it has an id, and the app its URL and the owner's secret; the reason in ResponseMessage.</summary>
        Private Function CanMeet(ByVal info As TeleConsultInfo, ByVal meeting As TeleConsultMeeting) As Boolean
            meeting.Success = False
            If String.IsNullOrEmpty(info.TeleConsultAppUrl) Then
                meeting.ResponseMessage = "Tele-consult app URL not configured"
            ElseIf String.IsNullOrEmpty(info.OwnerSecret) Then
                meeting.ResponseMessage = "Tele-consult app secret not configured for the doctor"
            ElseIf String.IsNullOrEmpty(meeting.MeetingId) Then
                meeting.ResponseMessage = "Invalid Meeting Id"
            Else
                meeting.Success = True
                meeting.ResponseMessage = ""
            End If
            Return meeting.Success
        End Function

    End Class
End Namespace
