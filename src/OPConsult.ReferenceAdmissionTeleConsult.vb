Imports System
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlDbType
Imports System.Web.UI.Page
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports Microsoft.ApplicationBlocks.Data
Imports Microsoft.ApplicationBlocks.Data.SqlHelper
Imports System.Web
Imports System.Net.NetworkInformation
Imports System.Windows.Forms
Imports System.Text
Imports System.Web.HttpServerUtility
Imports System.Text.RegularExpressions.Regex
Imports System.Web.UI.WebControls.GridView
Imports System.Web.Services.WebService
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.TeleConsultation
Imports Cylaza.Mediware.CAS.Core


Partial Class EMR_OPConsult
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Reads the referring hospital and doctor for the request's VisitNo through
    ''' GetRefhospitaldoctor, called with an empty second argument, and renders them into
    ''' DivExtReference. Only the first returned row is read, and any further rows are ignored. With
    ''' no rows the div is hidden. After an exception the div keeps its earlier visibility and
    ''' content, because both are assigned only once the HTML is fully built.
    ''' </summary>
    Private Sub GetExternalReferenceDetails()
        Dim objRegistrationBLL As New RegistrationBLL
        Dim dtExtReferenceDetails As New DataTable
        Dim objGenFun As New GenFunction
        Dim sb As New StringBuilder
        Try
            dtExtReferenceDetails = objRegistrationBLL.GetRefhospitaldoctor(Request("VisitNo"), "")
            If dtExtReferenceDetails.Rows.Count > 0 Then
                ' The title carries the id btnExtRefRequest and a pointer cursor. These opening
                ' tags are written before either field is checked, so the heading appears whenever
                ' at least one row comes back.
                sb.Append("<h1 id='btnExtRefRequest' class='ReferenceTitle' style='background-color: rgba(170,125,28,0.90);cursor:pointer'>External Reference</h1>")
                sb.Append("<div  style='max-height:190px;overflow:auto;padding:3px;box-sizing:border-box;'>")
                sb.Append("<table style='width:100%'>")
                sb.Append("<tr>")
                sb.Append("<td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>")
                ' Each field is checked for DBNull on its own. A null value leaves only its own
                ' cell empty, and the row tags around it are written either way.
                If Not IsDBNull(dtExtReferenceDetails.Rows(0).Item("RHC_DESC")) Then

                    sb.Append("Hospital : " & dtExtReferenceDetails.Rows(0).Item("RHC_DESC") & " ")
                End If
                sb.Append("</td></tr>")
                sb.Append("<tr><td>")
                If Not IsDBNull(dtExtReferenceDetails.Rows(0).Item("DOC_NAME")) Then
                    sb.Append("Doctor : Dr. " & dtExtReferenceDetails.Rows(0).Item("DOC_NAME") & " ")
                End If

                sb.Append("</td></tr>")
                sb.Append("</table>")
                sb.Append("</div>")

                ' Visible and InnerHtml are both set only on this path. The Else path changes only
                ' Visible, so any earlier InnerHtml stays inside the hidden div.
                DivExtReference.Visible = True

                DivExtReference.InnerHtml = sb.ToString()

            Else
                DivExtReference.Visible = False
            End If
        Catch ex As Exception
            ' The log line holds the method name, the message and the raw URL. The caller is not
            ' told that anything failed.
            With objGenFun
                .AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Fills divLastAdmission with the admit date, discharge date and doctor of the patient's last
    ''' admission, looked up by the request's Pt_No through GetLastAdmission. Only row 0 is used.
    ''' The div is hidden first and shown only after its HTML is assigned, so an empty result or an
    ''' exception leaves it hidden.
    ''' </summary>
    Public Sub GetLastAdmissionDetails()
        Dim objGen As New GenFunction
        Try
            Dim dt As New DataTable
            Dim sb As New StringBuilder
            Dim objbllEmrOPconsult As New OpConsultBLL()
            divLastAdmission.Visible = False
            dt = objbllEmrOPconsult.GetLastAdmission(Request("Pt_No"))

            If dt.Rows.Count > 0 Then
                sb.Append("<div style='width:100%;'>")
                sb.Append("<table style='width:100%;font-weight: bold;' class='CommonTable' cellspacing='0' cellpadding='5' >")
                sb.Append("<tr>")
                sb.Append("<td colspan='3'>")
                sb.Append("<div class='SubText' style='margin-top: 0px;margin-bottom: 0px;'>Last Admission </div>")
                sb.Append("</td>")
                sb.Append("</tr>")

                sb.Append("<tr>")
                ' Dates go through GetDateString with a 12-hour pattern and an AM/PM marker, so an
                ' admission at 14:05 shows its time as 02:05:00 PM.
                sb.Append("<td style='width:6%;'>Admit Date </td><td style='width:1%;'>:</td><td>" & objGen.GetDateString(dt.Rows(0).Item("IPD_DATE"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")

                sb.Append("</tr>")

                sb.Append("<tr>")
                sb.Append("<td>Discharge Date </td><td style='width:1%;'>:</td>")
                ' A null IPD_DISC writes an empty cell. The Discharge Date row is therefore
                ' present on every call, and the table keeps its three data rows.
                If (Not IsDBNull(dt.Rows(0).Item("IPD_DISC"))) Then
                    sb.Append("<td>" & objGen.GetDateString(dt.Rows(0).Item("IPD_DISC"), "dd/MM/yyyy hh:mm:ss tt") & "</td>")
                Else
                    sb.Append("<td></td>")
                End If



                sb.Append("</tr>")
                sb.Append("<tr>")
                ' ToString turns a null DOC_NAME into an empty string, which leaves just "Dr. ".
                ' ProperCase capitalises each word, so "ABC XYZ" becomes "Abc Xyz".
                sb.Append("<td>Doctor </td><td>:</td><td style='white-space: normal;word-break: break-word;'>Dr. " & StrConv(dt.Rows(0).Item("DOC_NAME").ToString, VbStrConv.ProperCase) & "</td>")
                sb.Append("</tr>")
                sb.Append("</table>")
                sb.Append("</div>")
                divLastAdmission.InnerHtml = sb.ToString()
                divLastAdmission.Visible = True
                ' Besides the server-side Visible flag, the jQuery call passed to RunScript shows
                ' #divLastAdmission on the client.
                RunScript("$('#divLastAdmission').show();", True)

            End If
        Catch ex As Exception
            With objGen
                .AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            End With
        End Try
    End Sub


    ''' <summary>
    ''' Decides whether btnTeleConsult is shown for the visit and builds a teleconsult URL from the
    ''' configured TeleConsultUrl. There are two routes. The first is an appointment row whose
    ''' ADC_TELECONSULT is Y, which also adds the meeting id and a signed token to the URL. Failing
    ''' that, the doctor's DOC_INTERNALTELECONSULT setting decides. An empty Visitslno leaves the
    ''' button hidden and sets no data attribute. Every exception is logged and not passed on.
    ''' </summary>
    Private Sub GenerateTeleConUrl(Visitslno As String, DoCode As String, ptNo As String, ptName As String)
        Dim objGen As New GenFunction
        Try
            Dim meetingId As String
            ' The button is hidden before anything else. A missing configuration, or an exception
            ' thrown before a branch sets it, leaves the button hidden. An exception thrown after
            ' the appointment route has shown it leaves it shown.
            btnTeleConsult.Visible = False
            Dim webTeleConsultUrl = objGen.GetConfiguration("TeleConsultUrl")
            If String.IsNullOrEmpty(webTeleConsultUrl) Then
                Throw New Exception("Meeting Url not configured")
            End If
            If Len(Visitslno) > 0 Then
                Dim objBllconsult As New OpConsultBLL
                Dim dtTeleConsultInfo As DataTable = New DataTable()
                dtTeleConsultInfo = objBllconsult.GetAppointmentInfoByVisit(Visitslno)

                If Not IsNothing(dtTeleConsultInfo) AndAlso dtTeleConsultInfo.Rows.Count > 0 Then
                    ' hdnMeetingId receives the value before the empty check, so an empty
                    ' MeetingId is still written to the hidden field before the throw. A DBNull
                    ' MeetingId cannot convert to String and ends in the catch.
                    meetingId = dtTeleConsultInfo(0)("MeetingId")
                    hdnMeetingId.Value = meetingId
                    If String.IsNullOrEmpty(meetingId) Then
                        Throw New Exception("Invalid Meeting Id")
                    End If
                    If dtTeleConsultInfo(0)("ADC_TELECONSULT") = "Y" Then
                        btnTeleConsult.Visible = True
                        ' Parameters are appended with &, so the configured URL must already
                        ' contain a query string. The meeting id goes into the URL in its
                        ' GetBase64Url form.
                        webTeleConsultUrl = webTeleConsultUrl + "&id=" + objGen.GetBase64Url(meetingId)
                        Dim criteria = New Criteria()
                        Dim objDoctorBll = New DoctorBLL()
                        Dim objDoctordto As DoctorDto = New DoctorDto()
                        criteria.Clear()
                        criteria.Add("DoCode", "=", DoCode, "")
                        ' ElementAtOrDefault returns Nothing when no doctor matches DoCode.
                        ' Reading Salutation below then throws, and the catch runs with the button
                        ' already visible.
                        objDoctordto = objDoctorBll.Retrieve(criteria).ElementAtOrDefault(0)
                        Dim jwttokenstr As String = ""
                        ' Dots are removed from the salutation before ". " is added. Both "Dr" and
                        ' "Dr." therefore give "Dr. " in front of the name.
                        Dim doctorname = objDoctordto.Salutation.Replace(".", "") + ". " + objDoctordto.DocName
                        ' The payload text uses single quotes. Apostrophes are removed from the
                        ' doctor name but doubled in the patient name, so O'Hara is sent as
                        ' O''Hara. The type is fixed at G, and ptNo is inserted as given.
                        jwttokenstr = "{'mid':'" + objGen.GetBase64Url(meetingId) + "','doc':'" + doctorname.Replace("'", "") + "','type':'G','ptn':'" + ptNo + "','ptName':'" + ptName.Replace("'", "''") + "'}"
                        ' The token is signed with DOC_TELECONSULTAPPSECRET from row 0 of the
                        ' doctor's settings for the session's HoCode. Appending "" turns a DBNull
                        ' secret into a String. An empty settings table makes the row 0 access
                        ' throw.
                        webTeleConsultUrl = webTeleConsultUrl + "&jwt=" + objGen.CreateJWT(jwttokenstr, objBllconsult.GetTeleConsultSettings(DoCode, Session("HoCode"))(0)("DOC_TELECONSULTAPPSECRET") & "")
                        ' Only the value N sets the label text. Any other value leaves the label
                        ' as it was.
                        If dtTeleConsultInfo(0)("InvitationSend") = "N" Then
                            lblInvitationStatus.InnerText = "Tele Consult Invitation not yet send to patient."
                        End If
                    Else
                        btnTeleConsult.Visible = False
                    End If
                Else
                    btnTeleConsult.Visible = False
                End If

                ' This fallback runs whenever the appointment route did not show the button.
                ' GetConsultStartUrl treats an internalTeleconsult value of Y as its signal to
                ' look up the meeting with GetTeleConsultInfoByVisit instead of
                ' GetAppointmentInfoByVisit.
                If btnTeleConsult.Visible = False Then
                    dtTeleConsultInfo = objBllconsult.GetTeleConsultSettings(DoCode, Session("HoCode"))
                    If Not IsNothing(dtTeleConsultInfo) AndAlso dtTeleConsultInfo.Rows.Count > 0 Then

                        If dtTeleConsultInfo(0)("DOC_INTERNALTELECONSULT") = "Y" Then

                            btnTeleConsult.Visible = True
                            btnTeleConsult.Attributes.Add("data-internalteleconsult", "Y")

                        Else
                            btnTeleConsult.Attributes.Add("data-internalteleconsult", "N")
                        End If
                    Else
                        btnTeleConsult.Attributes.Add("data-internalteleconsult", "N")
                    End If
                Else
                    ' The appointment route showed the button, so the button is marked as not
                    ' internal.
                    btnTeleConsult.Attributes.Add("data-internalteleconsult", "N")
                End If

            End If

        Catch ex As Exception
            With objGen
                .AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            End With
        End Try

    End Sub
    ''' <summary>
    ''' Page method called from the client with VisitNo, internalTeleconsult and DoCode in
    ''' paramData. It finds the meeting for the visit and loads the doctor's teleconsult
    ''' credentials. It then asks TeleConsultation.GetMeetingInfo for the meeting, records the start
    ''' and returns MeetingStartUrl. Errors come back as the exception message in the same string.
    ''' An empty VisitNo, or no meeting row, returns Nothing. A key missing from paramData throws,
    ''' and its message is returned.
    ''' </summary>
    <Web.Services.WebMethod()>
    Public Shared Function GetConsultStartUrl(paramData As Dictionary(Of String, String)) As String
        Dim objGen As New GenFunction
        Try
            Dim objBllconsult As New OpConsultBLL()
            Dim internalTeleconsult As Boolean = False
            ' TeleConsultApp is passed on as read. Only TeleConsultUrl has to be non-empty.
            Dim webTeleConsultUrl = objGen.GetConfiguration("TeleConsultUrl")
            Dim webTeleConsultApp = objGen.GetConfiguration("TeleConsultApp")
            Dim meetingId As String
            If String.IsNullOrEmpty(webTeleConsultUrl) Then
                Throw New Exception("Meeting Url not configured")
            End If
            If Len(paramData("VisitNo")) > 0 Then
                Dim dtMeetingInfo As DataTable = New DataTable()
                ' Only the exact text Y selects the internal lookup. Any other value uses the
                ' appointment lookup.
                If (paramData("internalTeleconsult") = "Y") Then
                    dtMeetingInfo = objBllconsult.GetTeleConsultInfoByVisit(paramData("VisitNo"))
                Else
                    dtMeetingInfo = objBllconsult.GetAppointmentInfoByVisit(paramData("VisitNo"))
                End If
                Dim doctorname As String
                If Not IsNothing(dtMeetingInfo) AndAlso dtMeetingInfo.Rows.Count > 0 Then
                    meetingId = dtMeetingInfo(0)("MeetingId")
                    If String.IsNullOrEmpty(meetingId) Then
                        Throw New Exception("Invalid Meeting Id")
                    End If
                    Dim dtTeleConsultSettings As DataTable = New DataTable()
                    ' The settings are looked up by the meeting row's do_code and MH_CODE, not by
                    ' paramData's DoCode or the session. The credentials therefore follow the
                    ' doctor stored with the meeting.
                    dtTeleConsultSettings = objBllconsult.GetTeleConsultSettings(dtMeetingInfo(0)("do_code"), dtMeetingInfo(0)("MH_CODE"))
                    If Not IsNothing(dtTeleConsultSettings) AndAlso dtTeleConsultSettings.Rows.Count > 0 Then

                    Else
                        Throw New Exception("Failed to get teleconsultation settings")
                    End If
                    ' As in GenerateTeleConUrl, dots are removed from SAC_ALIAS before ". " is
                    ' added in front of DOC_NAME.
                    doctorname = dtTeleConsultSettings(0)("SAC_ALIAS").Replace(".", "") & ". " & dtTeleConsultSettings(0)("DOC_NAME")
                    Dim teleconsult As New TeleConsultation()
                    Dim teleconsultInfo As New TeleConsultInfo()
                    Dim teleconsultMeeting As New TeleConsultMeeting()

                    ' Appending "" turns each DBNull credential into a String before it is
                    ' assigned.
                    teleconsultInfo.OwnerId = dtTeleConsultSettings(0)("DOC_TELECONSULTAPPID") & ""
                    teleconsultInfo.OwnerKey = dtTeleConsultSettings(0)("DOC_TELECONSULTAPPKEY") & ""
                    teleconsultInfo.OwnerSecret = dtTeleConsultSettings(0)("DOC_TELECONSULTAPPSECRET") & ""
                    teleconsultInfo.TeleConsultApp = webTeleConsultApp
                    teleconsultInfo.TeleConsultAppUrl = webTeleConsultUrl

                    teleconsultMeeting.PatientID = dtMeetingInfo(0)("PT_NO")
                    teleconsultMeeting.PatientName = dtMeetingInfo(0)("PTC_NAME")
                    teleconsultMeeting.DoctorName = doctorname
                    teleconsultMeeting.MeetingId = meetingId
                    ' GetMeetingInfo returns the meeting object that replaces teleconsultMeeting.
                    ' Its Success and ResponseMessage decide the outcome.
                    teleconsultMeeting = teleconsult.GetMeetingInfo(teleconsultInfo, teleconsultMeeting)

                    If (teleconsultMeeting.Success = False) Then
                        Throw New Exception(teleconsultMeeting.ResponseMessage)
                    End If
                    ' The start is recorded only after the meeting lookup succeeded, using
                    ' paramData's DoCode and the session's UsCode. A Shared method has no page
                    ' instance, so the session is reached through HttpContext.Current.
                    objBllconsult.UpdateTeleConsultStart(paramData("VisitNo"), paramData("DoCode"), Date.Now(), CStr(HttpContext.Current.Session("UsCode")))
                    Return teleconsultMeeting.MeetingStartUrl
                End If
            End If
        Catch ex As Exception
            With objGen
                .AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
                ' The message goes back to the client in the same return value as a URL. Callers
                ' must tell the two apart by their content.
                Return ex.Message
            End With
        End Try
    End Function

End Class
