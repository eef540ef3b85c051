Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.Json

''' <summary>Jobs 14 to 17: the page methods the page's script calls: start URL, invitations, tele-consult start, hidden-consult toggle.</summary>
Public Class PageMethodTests
    Private Const MeetingUrl As String = "http://127.0.0.1:8080/TeleConsult/Meeting.aspx?app=OPConsult"

    ''' <summary>A signed-in site whose doctor has the app secret s3cret, with a tele-consult appointment (meeting M + key) on 20/12/2026 10:30.</summary>
    Private Shared Function TeleSite(Optional ByVal appointment As Boolean = True) As Site
        Dim site As New Site
        ' The doctor's app secret is set to the same key that Claims uses to check each token's
        ' HMAC signature, so every URL these tests read must be signed with it.
        Site.Exec("UPDATE doctor SET doc_teleconsultappsecret = 's3cret' WHERE do_code = @p0", site.DoCode)
        If appointment Then
            ' The appointment marks the booking as a tele-consult with meeting id "M" plus the
            ' site key, and with a fixed time of 20/12/2026 10:30 that the invitation mail
            ' asserts. An external consult ("N") takes its meeting id from this row, so
            ' TeleSite(False) is only usable with internalTeleconsult "Y".
            Site.Exec("INSERT INTO appointment (bk_slno, mh_code, visit_no, pt_no, do_code, adc_teleconsult, meetingid, adc_teleconsulttime) " &
                      "VALUES (@p0, @p1, @p2, @p3, @p4, 'Y', @p5, '2026-12-20 10:30')", "B" & site.Key, site.HoCode, site.VisitNo, site.PtNo, site.DoCode, "M" & site.Key)
        End If
        ' Sign-in comes after the rows are written, so the session starts with the doctor, secret
        ' and appointment already in place.
        site.SignIn()
        Return site
    End Function

    ''' <summary>The paramData the page's script sends, with more members as JSON.</summary>
    Private Shared Function Params(ByVal site As Site, ByVal internal As String, Optional ByVal more As String = "") As String
        ' The JSON is built by concatenation, so the values must hold no quote or backslash. The
        ' more text must begin with a comma, because it lands inside paramData before its closing
        ' brace: with ,"invType":"E" the string ends ..."internalTeleconsult":"N","invType":"E"}}.
        Return "{""paramData"":{""HoCode"":""" & site.HoCode & """,""ptNo"":""" & site.PtNo & """,""ptName"":""Jane Doe"",""DoCode"":""" & site.DoCode &
               """,""VisitNo"":""" & site.VisitNo & """,""internalTeleconsult"":""" & internal & """" & more & "}}"
    End Function

    Private Shared Function B64(ByVal text As String) As String
        ' This is base64url without padding. For example, "M1" becomes "TTE=" in standard Base64
        ' and then "TTE"; a "+" or "/" would turn into "-" or "_".
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(text)).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    ''' <summary>The token's claims, once its HS256 signature with s3cret is checked.</summary>
    Private Shared Function Claims(ByVal jwt As String) As JsonElement
        ' A token has three dot-separated parts: header, payload and signature.
        Dim parts As String() = jwt.Split("."c)
        Using hmac As New HMACSHA256(Encoding.UTF8.GetBytes("s3cret"))
            ' The HMAC-SHA256 of "header.payload" is recomputed with s3cret, encoded the same way
            ' as B64, and compared with the third part. A token signed with any other key fails
            ' the test here.
            Assert.Equal(Convert.ToBase64String(hmac.ComputeHash(Encoding.ASCII.GetBytes(parts(0) & "." & parts(1)))).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c), parts(2))
        End Using
        Dim payload As String = parts(1).Replace("-"c, "+"c).Replace("_"c, "/"c)
        ' This undoes the URL alphabet and restores the padding to a multiple of four. A
        ' 6-character payload is padded to ((6+3)\4)*4 = 8 characters, with two "=".
        Return JsonDocument.Parse(Convert.FromBase64String(payload.PadRight(((payload.Length + 3) \ 4) * 4, "="c))).RootElement
    End Function

    ''' <summary>The claims of a meeting URL's token, once its address is checked to be the meeting's.</summary>
    Private Shared Function UrlClaims(ByVal url As String, ByVal meetingId As String) As JsonElement
        ' The address must be exactly the meeting URL, then the encoded meeting id, then the
        ' token. For an internal consult the id is the visit number, not an "M" meeting.
        Assert.StartsWith(MeetingUrl & "&id=" & B64(meetingId) & "&jwt=", url)
        ' The token is everything after "&jwt=", which is 5 characters long.
        Dim claim As JsonElement = Claims(url.Substring(url.IndexOf("&jwt=") + 5))
        Assert.Equal(B64(meetingId), claim.GetProperty("mid").GetString)
        Return claim
    End Function

    ''' <summary>The mail in the pickup directory addressed to that address.</summary>
    Private Shared Function Mail(ByVal address As String) As String
        ' Single fails on zero matches or on more than one. Each test uses addresses with its own
        ' site key, so only its own mail can match.
        Return IO.Directory.GetFiles(Site.MailFolder, "*.eml").Select(Function(f) IO.File.ReadAllText(f)).Single(Function(m) m.Contains("To: " & address))
    End Function

    <Fact>
    Public Sub StartUrlCarriesTheDoctorsTokenAndTheStartIsRecorded()
        Dim site As Site = TeleSite()
        ' With internalTeleconsult "N", the meeting is the appointment's "M" id.
        Dim claim As JsonElement = UrlClaims(site.CallMethod("GetConsultStartUrl", Params(site, "N")).GetString, "M" & site.Key)
        ' The start URL's token carries type "H". The link mailed to the patient carries "G"
        ' instead.
        Assert.Equal("H", claim.GetProperty("type").GetString)
        Assert.Equal("Dr. John Smith", claim.GetProperty("doc").GetString)
        Assert.Equal(site.PtNo, claim.GetProperty("ptn").GetString)
        ' The patient name sent in paramData comes back lowercased in the token.
        Assert.Equal("jane doe", claim.GetProperty("ptName").GetString)
        ' The start time must have been written within the last minute by the signed-in user, so
        ' the call both builds the URL and records the start.
        Assert.Equal(site.UserCode, CStr(Site.Value("SELECT teleconsultstartuser FROM visit WHERE visit_no = @p0 AND teleconsultstart > now() - interval '1 minute'", site.VisitNo)))
    End Sub

    <Fact>
    Public Sub InternalTeleConsultMeetsAtTheVisitAndWithoutSettingsTheMessageComesBack()
        Dim site As Site = TeleSite(False)
        ' There is no appointment row, and the internal consult uses the visit number as the
        ' meeting id.
        Dim claim As JsonElement = UrlClaims(site.CallMethod("GetConsultStartUrl", Params(site, "Y")).GetString, site.VisitNo)
        Assert.Equal("Dr. John Smith", claim.GetProperty("doc").GetString)

        ' The secret is removed and the start time recorded by the first call is cleared. The next
        ' check can then show that a failed call records nothing.
        Site.Exec("UPDATE doctor SET doc_teleconsultappsecret = NULL WHERE do_code = @p0; UPDATE visit SET teleconsultstart = NULL WHERE visit_no = @p1", site.DoCode, site.VisitNo)
        ' Without a secret, the method returns this message text in place of a URL.
        Assert.Equal("Tele-consult app secret not configured for the doctor", site.CallMethod("GetConsultStartUrl", Params(site, "Y")).GetString)
        Assert.IsType(Of DBNull)(Site.Value("SELECT teleconsultstart FROM visit WHERE visit_no = @p0", site.VisitNo))
    End Sub

    <Fact>
    Public Sub EmailInvitationIsMailedAndTheSecondReusesTheKeptToken()
        Dim site As Site = TeleSite()
        ' The method answers with the string "True", not a boolean.
        Assert.Equal("True", site.CallMethod("SendInvitation", Params(site, "N", ",""invType"":""E"",""invTo"":""a" & site.Key & "@example.org""")).GetString)
        Assert.Equal("Y", CStr(Site.Value("SELECT invitationsend FROM appointment WHERE bk_slno = @p0", "B" & site.Key)))
        Dim token As String = CStr(Site.Value("SELECT adc_teleconsultid FROM appointment WHERE bk_slno = @p0", "B" & site.Key))
        ' The id kept for the appointment is its meeting id, and the mail shows it as both Meeting
        ' ID and Token.
        Assert.Equal("M" & site.Key, token)

        Dim first As String = Mail("a" & site.Key & "@example.org")
        Assert.Contains("Subject: Tele Consultation with Dr. John Smith", first)
        Assert.Contains("Dear jane doe (" & site.PtNo & ")", first)
        ' The appointment's stored time comes out as dd/MM/yyyy and 12-hour time with AM/PM.
        Assert.Contains("with Dr. John Smith is scheduled on 20/12/2026 at 10:30 AM.", first)
        Assert.Contains("Meeting ID: " & token & "<br />Token: " & token, first)
        ' The first href in the mail is the meeting link for the patient.
        Dim link As String = Regex.Match(first, "href=""([^""]*)""").Groups(1).Value
        Dim claim As JsonElement = UrlClaims(link, "M" & site.Key)
        Assert.Equal("G", claim.GetProperty("type").GetString)
        Assert.Equal(site.PtNo, claim.GetProperty("ptn").GetString)

        ' A second invitation to a different address leaves the kept id unchanged. It also carries
        ' a byte-identical link, so the same token is reused rather than signed again.
        Assert.Equal("True", site.CallMethod("SendInvitation", Params(site, "N", ",""invType"":""E"",""invTo"":""b" & site.Key & "@example.org""")).GetString)
        Assert.Equal(token, CStr(Site.Value("SELECT adc_teleconsultid FROM appointment WHERE bk_slno = @p0", "B" & site.Key)))
        Assert.Contains("href=""" & link & """", Mail("b" & site.Key & "@example.org"))
    End Sub

    <Fact>
    Public Sub SmsInvitationIsQueuedFromTheTemplateOrTheDefault()
        Dim site As Site = TeleSite(False)
        ' Queued messages are found by mobile number, with type TELECONSULT, the hospital code and
        ' module WE.
        Dim sms As String = "SELECT message FROM sms_outbox WHERE mobileno = @p0 AND messagetype = 'TELECONSULT' AND mh_code = @p1 AND module_code = 'WE'"
        Assert.Equal("True", site.CallMethod("SendInvitation", Params(site, "Y", ",""invType"":""S"",""invTo"":""1" & site.Key & """")).GetString)
        ' For an internal consult the invitation flag, id and time are kept on the visit, not on
        ' an appointment.
        Assert.Equal("Y", CStr(Site.Value("SELECT invitationsend FROM visit WHERE visit_no = @p0", site.VisitNo)))
        Dim token As String = CStr(Site.Value("SELECT adc_teleconsultid FROM visit WHERE visit_no = @p0", site.VisitNo))
        Dim at As Date = CDate(Site.Value("SELECT adc_teleconsulttime FROM visit WHERE visit_no = @p0", site.VisitNo))
        ' This is the default text. Its date and time use the invariant culture, as in "20/12/2026
        ' Time:10:30 AM". Only the beginning is compared, and it stops at the meeting id, before
        ' the token.
        Assert.StartsWith("Hi jane doe, Your tele-consultation with Dr. John Smith is scheduled on " & at.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture) &
                          " Time:" & at.ToString("hh:mm tt", Globalization.CultureInfo.InvariantCulture) & ". Please follow the link on time " & MeetingUrl & "&id=" & B64(site.VisitNo),
                          CStr(Site.Value(sms, "1" & site.Key, site.HoCode)))

        Const Row As String = " WHERE module = 'MSS' AND param_name = 'TELECONSULT INVITATION SMS'"
        ' The service parameter row is shared by every test, so Finally puts it back even when an
        ' assertion fails.
        Try
            ' Without the service parameter the default message goes out all the same.
            Site.Exec("DELETE FROM service_param" & Row)
            Assert.Equal("True", site.CallMethod("SendInvitation", Params(site, "Y", ",""invType"":""S"",""invTo"":""3" & site.Key & """")).GetString)
            Assert.StartsWith("Hi jane doe, Your tele-consultation", CStr(Site.Value("SELECT message FROM sms_outbox WHERE mobileno = @p0", "3" & site.Key)))
            ' The template's placeholders are replaced with the patient, patient number, doctor,
            ' date, time, meeting id and link.
            Site.Exec("INSERT INTO service_param VALUES ('MSS', 'TELECONSULT INVITATION SMS', '<PATIENT> (<PATIENTID>), <DOCTOR> <DATE> <TIME> <MEETINGID> <TELECONSULTLINK>', 'TELECONSULT')")
            Assert.Equal("True", site.CallMethod("SendInvitation", Params(site, "Y", ",""invType"":""S"",""invTo"":""2" & site.Key & """")).GetString)
        Finally
            ' The row is put back with a NULL template. It is inserted first in case it was
            ' deleted and the insert never ran.
            Site.Exec("INSERT INTO service_param VALUES ('MSS', 'TELECONSULT INVITATION SMS', NULL, 'TELECONSULT') ON CONFLICT DO NOTHING; UPDATE service_param SET smstemplate = NULL" & Row)
        End Try
        ' <DATE> and <TIME> sit next to each other in the template, so both parts are checked as
        ' one string, such as "20/12/2026 10:30 AM".
        Dim sent As String = at.ToString("dd/MM/yyyy hh:mm tt", Globalization.CultureInfo.InvariantCulture)
        ' <TELECONSULTLINK> expands to the full signed link, with the token after "&jwt=".
        ' <MEETINGID> is the kept id.
        Assert.StartsWith("jane doe (" & site.PtNo & "), Dr. John Smith " & sent & " " & token & " " & MeetingUrl & "&id=" & B64(site.VisitNo) & "&jwt=",
                          CStr(Site.Value(sms, "2" & site.Key, site.HoCode)))
        ' Three sends still leave a single kept id for the visit.
        Assert.Equal(token, CStr(Site.Value("SELECT adc_teleconsultid FROM visit WHERE visit_no = @p0", site.VisitNo)))
    End Sub

    <Fact>
    Public Sub TeleConsultStartIsRecordedOnlyWithVisitAndDoctor()
        Dim site As New Site
        site.SignIn()
        ' If either the visit number or the doctor is empty, the method answers false and the
        ' visit is left unchanged.
        Assert.False(site.CallMethod("UpdateTeleConsultStart", "{""paramData"":{""VisitNo"":""" & site.VisitNo & """,""DoCode"":""""}}").GetBoolean)
        Assert.False(site.CallMethod("UpdateTeleConsultStart", "{""paramData"":{""VisitNo"":"""",""DoCode"":""" & site.DoCode & """}}").GetBoolean)
        Assert.IsType(Of DBNull)(Site.Value("SELECT teleconsultstart FROM visit WHERE visit_no = @p0", site.VisitNo))

        Assert.True(site.CallMethod("UpdateTeleConsultStart", "{""paramData"":{""VisitNo"":""" & site.VisitNo & """,""DoCode"":""" & site.DoCode & """}}").GetBoolean)
        Assert.Equal(site.UserCode, CStr(Site.Value("SELECT teleconsultstartuser FROM visit WHERE visit_no = @p0 AND teleconsultstart > now() - interval '1 minute'", site.VisitNo)))
    End Sub

    <Fact>
    Public Sub HiddenConsultToggleIsSavedForTheVisit()
        Dim site As New Site
        site.SignIn()
        ' HIDE is replaced with a raw JSON value, either a quoted "Y"/"N" or null. DATE is
        ' replaced with a dd/MM/yyyy date.
        Dim toggle As String = "{""ptno"":""" & site.PtNo & """,""visitno"":""" & site.VisitNo & """,""docode"":""" & site.DoCode & """,""hiddenconsult"":HIDE,""visitdate"":""DATE""}"
        Dim today As String = site.VisitDate.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
        ' The toggle is saved when the date sent is the visit's own date.
        Assert.Equal("Success", site.CallMethod("saveHiddenConsult", toggle.Replace("HIDE", """Y""").Replace("DATE", today)).GetString)
        Assert.Equal("Y", CStr(Site.Value("SELECT hiddenconsult FROM visit WHERE visit_no = @p0", site.VisitNo)))

        ' With a date other than the visit's, the answer is "Failure" and the stored "Y" stays.
        Assert.Equal("Failure", site.CallMethod("saveHiddenConsult", toggle.Replace("HIDE", """N""").Replace("DATE", "01/01/2020")).GetString)
        ' A null value gets an answer that names the hiddenconsult field, and nothing is saved.
        Assert.Contains("hiddenconsult", site.CallMethod("saveHiddenConsult", toggle.Replace("HIDE", "null").Replace("DATE", today)).GetString)
        Assert.Equal("Y", CStr(Site.Value("SELECT hiddenconsult FROM visit WHERE visit_no = @p0", site.VisitNo)))
    End Sub

End Class
