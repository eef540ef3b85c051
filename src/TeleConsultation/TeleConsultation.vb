Namespace Cylaza.Mediware.TeleConsultation
    ''' <summary>
    ''' Meetings live at the app's URL plus "&amp;id=" (the meeting id in base64url) and "&amp;jwt=" (a token
    ''' signed with the owner's secret that says who comes in): the doctor starts the meeting as its
    ''' host, the patient joins it as a guest.
    ''' </summary>
    Public Class TeleConsultation

        ''' <summary>
        ''' Creates the meeting: its id becomes a token, signed with the owner's secret, of the meeting
        ''' id, subject, start, duration and password; then fills in its URLs as GetMeetingInfo does.
        ''' </summary>
        Public Function GenerateInvitation(ByVal info As TeleConsultInfo, ByVal meeting As TeleConsultMeeting) As TeleConsultMeeting
            If Not CanMeet(info, meeting) Then Return meeting
            meeting.MeetingId = New GenFunction().CreateJWT(String.Format("{{""mid"":""{0}"",""sub"":""{1}"",""start"":""{2:yyyy-MM-ddTHH:mm}"",""dur"":{3},""pwd"":""{4}""}}",
                                                                          meeting.MeetingId, meeting.MeetingSubject.Replace("""", ""), meeting.StartTime,
                                                                          meeting.Duration, meeting.Password), info.OwnerSecret)
            Return GetMeetingInfo(info, meeting)
        End Function

        ''' <summary>Fills in the meeting's start URL (the doctor's, as host) and join URL (the patient's, as guest).</summary>
        Public Function GetMeetingInfo(ByVal info As TeleConsultInfo, ByVal meeting As TeleConsultMeeting) As TeleConsultMeeting
            If Not CanMeet(info, meeting) Then Return meeting
            Dim gen As New GenFunction
            ' A meeting made by GenerateInvitation goes by its token, but is held at the meeting id in the token ("mid").
            Dim parts As String() = meeting.MeetingId.Split("."c)
            Dim id As String = gen.GetBase64Url(If(parts.Length <> 3, meeting.MeetingId, Text.RegularExpressions.Regex.Match(Text.Encoding.UTF8.GetString(
                Convert.FromBase64String(parts(1).Replace("-"c, "+"c).Replace("_"c, "/"c).PadRight(((parts(1).Length + 3) \ 4) * 4, "="c))), """mid"":""([^""]*)""").Groups(1).Value))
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
