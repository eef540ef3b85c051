Imports System.Runtime.CompilerServices
Imports System.Web
Imports System.Web.UI
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.TeleConsultation
Imports System.Web.Services
Imports System.IO

Partial Class EMR_OPConsult
    Inherits System.Web.UI.Page

#Region "Invitation"

    ''' <summary>
    ''' Page method reached from client script. It looks up the visit, loads the doctor's
    ''' tele-consultation settings, creates a meeting or reuses the one already recorded, and sends
    ''' the invitation by e-mail or SMS. The Boolean send result comes back as the text "True" or
    ''' "False". Any exception is logged and its message is returned in place of that text, so
    ''' callers must tell the two apart. An empty VisitNo skips all work and returns "False".
    ''' </summary>
    <WebMethod()>
    Public Shared Function SendInvitation(paramData As Dictionary(Of String, String)) As String
        Dim Func As New GenFunction
        Try
            Dim blo As New OpConsultBLL
            Dim mailsent As Boolean = False
            Dim VisitDate As Date
            Dim MeetingId, TokenId As String
            Dim TeleConsultUrl, TeleconsultApp As String

            ' Only the meeting URL is checked before any lookup. The app name is passed on to
            ' TeleConsultInfo as it was read.
            TeleconsultUrl = Func.GetConfiguration("TeleConsultUrl")
            TeleconsultApp = Func.GetConfiguration("TeleConsultApp")

            If String.IsNullOrEmpty(TeleconsultUrl) Then
                Throw New Exception("Meeting Url not configured")
            End If

            ' Indexing paramData with a missing key throws. The Catch below logs it and returns
            ' the message, so VisitNo, internalTeleconsult, invType and invTo must all be sent.
            If Len(paramData("VisitNo")) > 0 Then

                Dim dt As New DataTable

                ' "Y" reads the tele-consultation record. Any other value, including empty, reads
                ' the appointment record. Both tables are read below with the same column names,
                ' so each query must return them.
                If paramData("internalTeleconsult") = "Y" Then
                    dt = blo.GetTeleConsultInfoByVisit(paramData("VisitNo"))
                Else
                    dt = blo.GetAppointmentInfoByVisit(paramData("VisitNo"))
                End If

                If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then

                    ' A stored ADC_TELECONSULTID leaves TokenId set, and that sends control to the
                    ' branch that reuses an existing meeting instead of creating a new one.
                    If Not IsDBNull(dt(0)("ADC_TELECONSULTID")) Then
                        TokenId = dt(0)("ADC_TELECONSULTID")
                    End If

                    MeetingId = dt(0)("MeetingId")
                    If Not IsDBNull(dt(0)("ADC_TELECONSULTTIME")) Then
                        VisitDate = dt(0)("ADC_TELECONSULTTIME")
                    End If

                    ' A null consult time falls back to the current server time, so the meeting,
                    ' the saved invitation and the message always get a start time.
                    If Not IsDBNull(dt(0)("ADC_TELECONSULTTIME")) Then
                        VisitDate = dt(0)("ADC_TELECONSULTTIME")
                    Else
                        VisitDate = Date.Now
                    End If

                    Dim dtSettings As New DataTable
                    ' The settings row is keyed by the visit row's doctor code and MH_CODE. No row
                    ' raises an exception, and its message reaches the caller.
                    dtSettings = blo.GetTeleConsultSettings(dt(0)("do_code"), dt(0)("MH_CODE"))

                    If Not IsNothing(dtSettings) AndAlso dtSettings.Rows.Count > 0 Then
                    Else
                        Throw New Exception("Failed to get teleconsultation settings")
                    End If

                    ' Dots are stripped from the alias before ". " is added. Alias "Dr." or "Dr"
                    ' with DOC_NAME "X" both give "Dr. X".
                    Dim DoctorName As String = dtSettings(0)("SAC_ALIAS").Replace(".", "") & ". " & dtSettings(0)("DOC_NAME")

                    Dim objTele As New TeleConsultation
                    Dim teleInfo As New TeleConsultInfo
                    Dim tele As New TeleConsultMeeting

                    ' Concatenating with "" turns a DBNull credential into an empty string instead
                    ' of throwing a cast error.
                    teleInfo.OwnerId = dtSettings(0)("DOC_TELECONSULTAPPID") & ""
                    teleInfo.OwnerKey = dtSettings(0)("DOC_TELECONSULTAPPKEY") & ""
                    teleInfo.OwnerSecret = dtSettings(0)("DOC_TELECONSULTAPPSECRET") & ""
                    teleInfo.TeleConsultApp = TeleconsultApp
                    teleInfo.TeleConsultAppUrl = TeleconsultUrl

                    tele.PatientID = dt(0)("PT_NO")
                    tele.PatientName = dt(0)("PTC_NAME")
                    tele.DoctorName = DoctorName

                    If String.IsNullOrEmpty(TokenId) Then
                        tele.MeetingSubject = "Tele-Consultation with " & DoctorName
                        tele.StartTime = VisitDate
                        tele.Duration = 60
                        tele.MeetingId = MeetingId

                        ' The password is a six-digit number drawn from 100000 upward by
                        ' GetRandomNumber.
                        tele.Password = GetRandomNumber(100000, 999999)

                        ' GenerateInvitation returns the meeting object that replaces tele. A
                        ' failed Success flag or an empty MeetingId each stop the method before
                        ' anything is saved or sent.
                        tele = objTele.GenerateInvitation(teleInfo, tele)

                        If Not tele.Success Then
                            Throw New Exception(tele.ResponseMessage)
                        End If

                        If String.IsNullOrEmpty(tele.MeetingId) Then
                            Throw New Exception("Failed to create meeting")
                        End If

                        ' The new meeting is saved before any message goes out. A later send
                        ' failure therefore does not lose the record of the created meeting.
                        If Not blo.SaveTeleConsultInvitation(dt(0)("bk_slno") & "", dt(0)("MH_CODE"), tele.MeetingId, VisitDate, paramData("VisitNo"), dt(0)("do_code")) Then
                            Throw New Exception("Failed to save invitation")
                        End If
                    Else
                        tele.MeetingId = TokenId
                        ' The reused meeting is fetched from the service so that MeetingJoinUrl is
                        ' filled for the message below.
                        tele = objTele.GetMeetingInfo(teleInfo, tele)
                    End If

                    ' "E" sends e-mail. Any other invType sends SMS. invTo is used as the e-mail
                    ' address or the mobile number to match.
                    If paramData("invType") = "E" Then
                        Dim AppPath As String
                        ' The template file is read from the html folder under the application
                        ' root. If the file is missing, OpenText throws and the error message is
                        ' returned.
                        AppPath = HttpContext.Current.Server.MapPath("~") & "\html\"
                        Dim fi As System.IO.FileInfo = New FileInfo(AppPath & "TeleConsultInvitation.html")

                        Dim sRead As StreamReader = fi.OpenText()
                        ' The template is HTML-decoded first, and then its bracketed placeholders
                        ' are filled by plain string replacement. Both [Token] and [MeetingId]
                        ' receive the meeting id.
                        Dim strHTML As String = HttpContext.Current.Server.HtmlDecode(sRead.ReadToEnd)
                        sRead.Close()
                        strHTML = strHTML.Replace("[PatientID]", tele.PatientID)
                        strHTML = strHTML.Replace("[PatientName]", tele.PatientName)
                        strHTML = strHTML.Replace("[Doctor]", DoctorName)
                        strHTML = strHTML.Replace("[TeleConsultUrl]", tele.MeetingJoinUrl)
                        strHTML = strHTML.Replace("[Token]", tele.MeetingId)
                        strHTML = strHTML.Replace("[MeetingId]", tele.MeetingId)
                        strHTML = strHTML.Replace("[ConsultDate]", Func.GetDateString(VisitDate, "dd/MM/yyyy"))
                        ' "hh:mm tt" gives 12-hour time with an AM/PM marker, and "dd/MM/yyyy"
                        ' gives day first.
                        strHTML = strHTML.Replace("[ConsultTime]", Func.GetDateString(VisitDate, "hh:mm tt"))

                        Dim strsubject As String = "Tele Consultation with " & DoctorName

                        mailsent = Func.SendMail(paramData("invTo"), strsubject, strHTML, "", "")
                    Else
                        Dim bloSettings As New SettingsBLL
                        Dim sms As New SmsDto
                        ' dt is reused for the SMS template lookup. When no row is found, Message
                        ' stays empty and the built-in template below is used.
                        dt = bloSettings.GetServiceParam("MSS", "TELECONSULT INVITATION SMS")

                        If Not IsNothing(dt) AndAlso dt.Rows.Count > 0 Then
                            sms.Message = dt(0)("SMSTemplate") & ""
                            sms.MessageType = dt(0)("MOC_DESC") & ""
                        End If

                        If String.IsNullOrEmpty(sms.Message) Then
                            sms.Message = "Hi <PATIENT>, Your tele-consultation with <DOCTOR> is scheduled on <DATE> Time:<TIME>. Please follow the link on time <TELECONSULTLINK>"
                        End If

                        ' Placeholders absent from the template are left as they are, so a
                        ' configured template may use any subset of these tokens.
                        sms.Message = sms.Message.Replace("<PATIENTID>", tele.PatientID)
                        sms.Message = sms.Message.Replace("<PATIENT>", tele.PatientName)
                        sms.Message = sms.Message.Replace("<DOCTOR>", DoctorName)
                        sms.Message = sms.Message.Replace("<MEETINGID>", tele.MeetingId)
                        sms.Message = sms.Message.Replace("<DATE>", Func.GetDateString(VisitDate, "dd/MM/yyyy"))
                        sms.Message = sms.Message.Replace("<TIME>", Func.GetDateString(VisitDate, "hh:mm tt"))
                        sms.Message = sms.Message.Replace("<TELECONSULTLINK>", tele.MeetingJoinUrl)
                        sms.MobileNo = paramData("invTo")
                        sms.MultiHospitalCode = HttpContext.Current.Session("HoCode")
                        sms.ModuleCode = "WE"

                        mailsent = Func.SendSMS(sms)
                    End If
                End If
            End If

            ' This is the Boolean send result, implicitly converted to a String by the function's
            ' return type.
            Return mailsent

        Catch ex As Exception
            Func.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Four bytes from the cryptographic generator are read as a UInt32, reduced modulo (maxValue -
    ''' minValue) and offset by minValue. For 100000 and 999999 the span is 899999, so results fall
    ''' between 100000 and 999998. Equal bounds make the modulo divisor zero and throw.
    ''' </summary>
    Private Shared Function GetRandomNumber(minValue As Integer, maxValue As Integer) As Integer
        Dim bytes(3) As Byte
        Dim rng As New System.Security.Cryptography.RNGCryptoServiceProvider
        rng.GetBytes(bytes)
        Return minValue + CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(maxValue - minValue))
    End Function

#End Region

#Region "OP Consult Info Store"
    ''' <summary>
    ''' Records the current server time and the session user as the start of the tele-consultation.
    ''' VisitNo and DoCode must both be non-empty. "And" evaluates both lookups, so a missing key
    ''' throws, is logged, and returns False.
    ''' </summary>
    <WebMethod()>
    Public Shared Function UpdateTeleConsultStart(paramData As Dictionary(Of String, String)) As Boolean
        Dim Func As New GenFunction
        Try
            Dim flgs As Boolean = False

            If Len(paramData("VisitNo")) > 0 And Len(paramData("DoCode")) > 0 Then
                Dim BLO As New OpConsultBLL
                flgs = BLO.UpdateTeleConsultStart(paramData("VisitNo"), paramData("DoCode"), DateTime.Now, HttpContext.Current.Session("UsCode"))
            End If

            Return flgs
        Catch ex As Exception
            Func.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function
#End Region

#Region "Save Hidden Consult Toggle"
    ''' <summary>
    ''' The visit date is parsed as dd/MM/yyyy. The data layer returns an Object: a Boolean becomes
    ''' "Success" or "Failure", and anything else is cast to String and passed through unchanged. An
    ''' exception returns "Error".
    ''' </summary>
    <WebMethod()>
    Public Shared Function saveHiddenConsult(ptno As String, visitno As String, docode As String, hiddenconsult As String, visitdate As String) As String
        Dim objFunc As New GenFunction

        Try
            Dim visdate As Date
            objFunc.ConvertToDate(visitdate, visdate, "dd/MM/yyyy")

            Dim result As Object = New OpConsultBLL().saveHiddenConsult(ptno, visitno, docode, hiddenconsult, visdate)

            If TypeOf result Is Boolean Then
                If CType(result, Boolean) = True Then Return "Success" Else Return "Failure"
            Else
                Return CType(result, String)
            End If

        Catch ex As Exception
            objFunc.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return "Error"
        End Try
    End Function

    ''' <summary>
    ''' Sets hdnHiddenConsult to "Y" only when the user's menu rows include HIDECONSULTDATA, and to
    ''' "N" otherwise. It returns True in both cases. False means an exception occurred, and in that
    ''' case the hidden field is left as it was.
    ''' </summary>
    Private Function GetHiddenConsultRights() As Boolean
        Dim bloMenu As New MenuBLL
        Dim dt As New DataTable
        Dim ro() As DataRow

        Try
            dt = bloMenu.GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "WE", "S", "")
            If dt.Rows.Count > 0 Then
                ro = dt.Select("CMENU_UNIQUEID='HIDECONSULTDATA'")
                If ro.Length > 0 Then
                    hdnHiddenConsult.Value = "Y"
                Else
                    hdnHiddenConsult.Value = "N"
                End If
            Else
                hdnHiddenConsult.Value = "N"
            End If
            Return True
        Catch ex As Exception
            Dim objFunc As New GenFunction
            objFunc.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try
    End Function

#End Region

#Region "Review Date Handling"
    ''' <summary>
    ''' Shows the stored review date only when a consultation record exists (OpnKey &gt; 0).
    ''' Comparing with Nothing tests for the default Date, so an unset review date clears the box
    ''' and hides the appointment button. The invariant culture keeps "/" as the separator whatever
    ''' the thread culture is.
    ''' </summary>
    Private Sub LoadReviewdt()
        Dim OpConsultDto As New OpConsultDto
        Dim OpConsultBLL As New OpConsultBLL

        OpConsultDto = OpConsultBLL.GetOpConsultation(Request("VisitNo"), Request("pt_no"), Request("DoCode"), "N")
        If OpConsultDto.OpnKey > 0 Then
            If OpConsultDto.ReviewDate <> Nothing Then
                txtReviewDate.Value = OpConsultDto.ReviewDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                hdnRevS.Value = "Y"
                hdnreviewdt.Value = OpConsultDto.ReviewDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                RunScript("$('#btnappointment').show();", True)
            Else
                txtReviewDate.Value = String.Empty
                RunScript("$('#btnappointment').hide();", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Saves the review date. When the checkbox is ticked but the date is empty, the user is warned
    ''' and nothing is saved. When the box is empty and unticked, revdt stays at the default Date
    ''' and is still saved. A bad review or visit date throws, and the exception is only logged.
    ''' </summary>
    Protected Sub generate_Click(sender As Object, e As EventArgs) Handles generate.Click
        Dim func As New GenFunction
        Dim OpConsultDto As New OpConsultDto
        Dim PrescriptionBLL As New PrescriptionBLL
        Dim ReturnFlag As Boolean = False
        Dim revdt As Date
        Dim OpVisitdt As Date
        Try
            If (chkRevon.Checked = True And txtReviewDate.Value = String.Empty) Then
                RunScript("ShowError('Warning','Enter Review on');", False)
                txtReviewDate.Focus()
                Return
            End If
            If txtReviewDate.Value <> "" Then
                If Not func.ConvertToDate(txtReviewDate.Value, revdt, "dd/MM/yyyy") Then
                    Throw New Exception("Invalid Review Date")
                End If
            End If
            If Not func.ConvertToDate(Request("VisitDate"), OpVisitdt, "dd/MM/yyyy") Then
                Throw New Exception("Invalid Visit Date")
            End If

            OpConsultDto.DoctorCode = Request("DoCode")
            OpConsultDto.VisitSlNo = Request("VisitNo")
            OpConsultDto.PatientNo = Request("pt_no")
            OpConsultDto.VisitDate = OpVisitdt
            OpConsultDto.UserCode = Session("UserCode")

            OpConsultDto.ReviewDate = revdt
            ReturnFlag = PrescriptionBLL.SaveReviewdt(OpConsultDto)

            ' hdnRevS "Y" marks the date as saved. The dialog-close handler checks this before it
            ' lets the dialog close.
            If ReturnFlag Then
                RunScript("$('#btnappointment').show();", True)
                RunScript("ShowError('Info','Data Saved');", False)
                hdnRevS.Value = "Y"
            Else
                ReturnFlag = False
                RunScript("ShowError('Warning','No data to save.');", False)
            End If

        Catch ex As Exception
            func.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    Protected Sub btnloadreviewdt_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnloadreviewdt.ServerClick
        LoadReviewdt()
    End Sub

    ''' <summary>
    ''' First refreshes the review fields from the stored consultation. Select Case True then runs
    ''' only the first matching case, in order: a saved date closes the parent dialog, a ticked box
    ''' without a date warns, and an unsaved date warns and shows the appointment button. If no case
    ''' matches, nothing happens.
    ''' </summary>
    Protected Sub btnConsultdialogclose_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConsultdialogclose.ServerClick
        Dim func As New GenFunction
        Dim OpConsultDto As New OpConsultDto
        Dim OpConsultBLL As New OpConsultBLL
        OpConsultDto = OpConsultBLL.GetOpConsultation(Request("VisitNo"), Request("pt_no"), Request("DoCode"), "N")

        If OpConsultDto.OpnKey > 0 Then

            If OpConsultDto.ReviewDate <> Nothing Then
                txtReviewDate.Value = OpConsultDto.ReviewDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                hdnRevS.Value = "Y"
                hdnreviewdt.Value = OpConsultDto.ReviewDate.ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Else
                txtReviewDate.Value = String.Empty
            End If

        End If

        Select Case True

            ' hdnRevS may be "Y" from an earlier save in the same page state, or from the reload
            ' just above.
            Case txtReviewDate.Value <> "" And hdnRevS.Value = "Y"
                func.RunScript(Me, "window.parent.$('#CallingPageDiv').dialog('close');", False)

            Case chkRevon.Checked = True And txtReviewDate.Value = String.Empty
                RunScript("ShowError('Warning','Enter Review Date');", False)
                txtReviewDate.Focus()
                func.RunScript(Me, "ShowLeftRightpanels('Right', true);", False)

            Case hdnRevS.Value <> "Y"
                RunScript("ShowError('Warning','Save Review Date');$('#btnappointment').show();", False)
                generate.Focus()
                func.RunScript(Me, "ShowLeftRightpanels('Right', true);", False)

        End Select

    End Sub
#End Region
#Region "Load Donor Marking Buttons"
    ''' <summary>
    ''' Acts only when a SHOW_DONORMARK menu entry exists. Otherwise btnDonor keeps its markup
    ''' visibility. The button is shown only when the current user's menu rows contain that unique
    ''' id.
    ''' </summary>
    Private Sub LoadRights()
        Dim bloMenu As New MenuBLL
        Dim dtAcMenu As New DataTable
        Dim userRightsDto As New UserRightsDto
        Dim userProfileBll As New UserProfileBLL

        Dim dt As New DataTable
        dt = New MenuBLL().GetMenuFromUniqId("SHOW_DONORMARK", "WE")
        If dt.Rows.Count > 0 Then
            Dim dtDonormenu As DataTable = New MenuBLL().GetUserMenuData(Session("HoCode"), Session("UserCode"), Session("UserName"), "WE", "S", "")
            If IsNothing(dtDonormenu) = False Then
                If dtDonormenu.Rows.Count > 0 Then
                    Dim rows() As DataRow = dtDonormenu.Select("[CMENU_UNIQUEID]='SHOW_DONORMARK'")
                    If rows.Count > 0 Then
                        btnDonor.Visible = True
                    Else
                        btnDonor.Visible = False
                    End If
                Else
                    btnDonor.Visible = False
                End If
            Else
                btnDonor.Visible = False
            End If
        End If
    End Sub
#End Region
End Class
