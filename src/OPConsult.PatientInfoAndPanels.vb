Imports System.Web
Imports System.Web.Services
Imports System.Data
Imports System.Text
Imports System.Web.Script.Services
Imports System.Web.UI
Imports System.Web.HttpContext
Imports System.IO
Imports Cylaza.Sysatro.CAS.Domain
Imports Cylaza.Sysatro.CAS.Core
Imports System.Web.UI.WebControls
Imports System.Resources

Partial Public Class EMR_OPConsult
    Inherits System.Web.UI.Page
#Region "Local Methods"
    ''' <summary>
    ''' Fills the patient header, doctor line, visit flag, remarks, badges and insurance icons from
    ''' the pt_no, DoCode and VisitNo query values. An absent pt_no or an empty patient table throws
    ''' at the first access. The exception is logged, and any controls not yet set keep their
    ''' previous state.
    ''' </summary>
    Private Function LoadPatientInfo() As Boolean
        Dim objPatientBLL As New PatientBLL
        Dim dtPat As New DataTable
        Dim str_pt As String
        Dim ObjGNCFn As New GenFunction
        Dim Spset As New SettingsBLL
        Dim set_dto As New HospitalSettingsDto()
        Dim crit As New Criteria
        Dim docDto As New DoctorDto
        Dim Blldoctor As New DoctorBLL
        Dim Docinfo As String = ""
        Dim objReference As New ReferenceBLL
        Dim strsex As String
        Try
            set_dto = Spset.GetHospitalSettings()
            ' The doctor-wise remarks setting is copied into a hidden field for client script. The
            ' same setting later chooses where the remarks come from.
            If set_dto.Docwisepatremarks = "Y" Then
                hdnDocwisePatRemarks.Value = "Y"
            End If
            str_pt = Request("pt_no")
            If str_pt.Length > 0 Then
                dtPat = objPatientBLL.GetPatientById(str_pt.Trim(), "", "", "", "")
                lblPatientId.InnerText = dtPat.Rows(0).Item("PT_NO")
                lblid.InnerText = dtPat.Rows(0).Item("PT_NO")
                lblPatientName.InnerText = StrConv(dtPat.Rows(0).Item("PTC_PTNAME"), vbProperCase)
                lblname.InnerText = StrConv(dtPat.Rows(0).Item("PTC_PTNAME"), vbProperCase)
                hdnPatMobile.Value = dtPat.Rows(0).Item("PTC_MOBILE") & ""
                hdnPatEmail.Value = dtPat.Rows(0).Item("PTC_EMAIL") & ""
                crit.Clear()
                crit.Add("DoCode", "=", Request("DoCode"), "")
                ' The first doctor matching DoCode is used. Salutation "Dr." with name "X" and
                ' qualification "MBBS" gives "Dr. X, MBBS", and an empty qualification drops the
                ' comma part.
                docDto = Blldoctor.Retrieve(crit)(0)
                Docinfo = docDto.Salutation.Replace(".", "") & ". " & docDto.DocName
                If docDto.DocQualification <> "" Then
                    Docinfo += ", " & docDto.DocQualification
                End If
                LblDocName.InnerText = Docinfo
                LblDoc.InnerText = Docinfo

                ''Added for VisiteInfo---
                lblVisitDate.InnerText = Request("VisitDate")
                ' This is a string comparison with today's date in dd/MM/yyyy. Any difference,
                ' whether a past date, a future date or another format, turns the visit panel red
                ' and sets the "Back date visit" tooltip.
                If Request("VisitDate") <> ObjGNCFn.GetDateString(Date.Today, "dd/MM/yyyy") Then
                    RunScript(" $(document).ready(function () {$('#divVisitInfo').css('background-color', 'rgb(245, 11, 11)');});", False)
                    RunScript(" $(document).ready(function () {$('#divVisitInfo').attr('title', 'Back date visit');});", False)
                End If

                ' Only the codes M, F, T and O are mapped. Any other code leaves strsex unassigned
                ' before the pieces below are appended.
                If dtPat.Rows(0).Item("PTC_SEX") = "M" Then
                    strsex = "Male"
                ElseIf dtPat.Rows(0).Item("PTC_SEX") = "F" Then
                    strsex = "Female"
                ElseIf dtPat.Rows(0).Item("PTC_SEX") = "T" Then
                    strsex = "Transgender"
                ElseIf dtPat.Rows(0).Item("PTC_SEX") = "O" Then
                    strsex = "Other"
                End If
                If strsex <> "" Then
                    strsex = strsex & "  "
                End If

                ' Builds the line from sex, blood group and age. For example, sex M, group "B+",
                ' 34 years, 2 months and 0 days gives "Male  B+/ 34Y 2M". "/ " is added whenever
                ' anything precedes it, and zero parts of the age are omitted.
                strsex = strsex & IIf(IsDBNull(dtPat.Rows(0).Item("BLGROUP")), "", dtPat.Rows(0).Item("BLGROUP"))
                If strsex <> "" Then
                    strsex = strsex & "/ "
                End If
                If dtPat.Rows(0).Item("PTN_YEARAGE") > 0 Then
                    strsex = strsex & dtPat.Rows(0).Item("PTN_YEARAGE") & "Y"
                End If
                If dtPat.Rows(0).Item("PTN_MONTHAGE") > 0 Then
                    If strsex <> "" Then
                        strsex = strsex & " "
                    End If
                    strsex = strsex & dtPat.Rows(0).Item("PTN_MONTHAGE") & "M"
                End If
                If dtPat.Rows(0).Item("PTN_DAYAGE") > 0 Then
                    If strsex <> "" Then
                        strsex = strsex & " "
                    End If
                    strsex = strsex & dtPat.Rows(0).Item("PTN_DAYAGE") & "D"
                End If


                lblPatientAge.InnerText = strsex
                lblAge.InnerText = strsex

                ' Each label is blank when its column is null. Otherwise it gets its caption
                ' prefix.
                lblPatientContact.InnerText = IIf(IsDBNull(dtPat.Rows(0).Item("PTC_MOBILE")), "", "Contacts : " & dtPat.Rows(0).Item("PTC_MOBILE"))
                lblDistrict.InnerText = IIf(IsDBNull(dtPat.Rows(0).Item("DT_DESC")), "", "District : " & dtPat.Rows(0).Item("DT_DESC"))
                lblpatientInsurance.InnerText = IIf(IsDBNull(dtPat.Rows(0).Item("PTC_INSURANCECOMPANY")), "", dtPat.Rows(0).Item("PTC_INSURANCECOMPANY"))

                ' strsex is reset and reused to assemble the address.
                strsex = ""
                ' Non-null address lines and the PIN are joined with ", " and then proper-cased.
                ' For example, "12 main st", null, "north town", null and "600001" give "12 Main
                ' St, North Town, 600001".
                If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD1")) Then
                    strsex = dtPat.Rows(0).Item("PTC_LOADD1")
                End If
                If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD2")) Then
                    If strsex <> "" Then
                        strsex = strsex & ", "
                    End If
                    strsex = strsex & dtPat.Rows(0).Item("PTC_LOADD2")
                End If

                If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD3")) Then
                    If strsex <> "" Then
                        strsex = strsex & ", "
                    End If
                    strsex = strsex & dtPat.Rows(0).Item("PTC_LOADD3")
                End If
                If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOADD4")) Then
                    If strsex <> "" Then
                        strsex = strsex & ", "
                    End If
                    strsex = strsex & dtPat.Rows(0).Item("PTC_LOADD4")
                End If
                If Not IsDBNull(dtPat.Rows(0).Item("PTC_LOPIN")) Then
                    If strsex <> "" Then
                        strsex = strsex & ", "
                    End If
                    strsex = strsex & dtPat.Rows(0).Item("PTC_LOPIN")
                End If
                strsex = strsex.Trim()
                If strsex.Length > 0 Then
                    strsex = StrConv(strsex, vbProperCase)
                End If
                lblPatientAddress.InnerText = strsex
                ' The remarks box starts hidden and is shown only when some remark text is found
                ' below.
                DivRemarks.Style("display") = "none"
                Dim dtPtRemarks As New DataTable
                ' With doctor-wise remarks, the remark comes from this doctor's row for the
                ' patient. hdnRemarkStatus records whether that row already exists ("UPD") or not
                ' ("ADD").
                If set_dto.Docwisepatremarks = "Y" Then
                    dtPtRemarks = objPatientBLL.GetPatientRemarks(Request("pt_no"), Request("DoCode"))
                    If dtPtRemarks.Rows.Count > 0 Then
                        hdnRemarkStatus.Value = "UPD"
                        If Not IsDBNull(dtPtRemarks.Rows(0).Item("DRC_REMARKS")) Then
                            txtRemarks.InnerText = dtPtRemarks.Rows(0).Item("DRC_REMARKS").ToString.Trim()
                            DivRemarks.Style("display") = "block"
                            RunScript("$('#rdbremarks').show();", True)
                        Else
                            txtRemarks.InnerText = ""
                            DivRemarks.Style("display") = "none"
                            RunScript("$('#rdbremarks').hide();", True)
                        End If
                        If Not IsDBNull(dtPtRemarks.Rows(0).Item("DRC_VIEWSTATUS")) Then
                            ' The stored view status must match an item in rdbremarks. Setting
                            ' SelectedValue to a value that is not listed throws, and the
                            ' exception is caught by the outer handler.
                            rdbremarks.SelectedValue = dtPtRemarks.Rows(0).Item("DRC_VIEWSTATUS").ToString.Trim()
                        End If
                    Else
                        hdnRemarkStatus.Value = "ADD"
                    End If
                Else
                    ' Without doctor-wise remarks, the patient-level alert remark is shown, and
                    ' the view-status radio list stays hidden.
                    RunScript("$('#rdbremarks').hide();", True)
                    If Not IsDBNull(dtPat.Rows(0).Item("PtAlertRemarks")) Then
                        txtRemarks.InnerText = StrConv(dtPat.Rows(0).Item("PtAlertRemarks"), vbProperCase)
                        DivRemarks.Style("display") = "block"
                    Else
                        txtRemarks.InnerText = ""
                        DivRemarks.Style("display") = "none"
                        RunScript("$('#rdbremarks').hide();", True)
                    End If
                End If



                ' The occupation label and its heading are shown together only when the value is
                ' present.
                If Not IsDBNull(dtPat.Rows(0).Item("OCCUPATION")) Then
                    lblPatientOccupation.Visible = True
                    divOccupationHead.Visible = True
                    lblPatientOccupation.InnerText = StrConv(dtPat.Rows(0).Item("OCCUPATION"), vbProperCase)
                Else
                    lblPatientOccupation.InnerText = " "
                    lblPatientOccupation.Visible = False
                    divOccupationHead.Visible = False
                End If

                If Not IsDBNull(dtPat.Rows(0).Item("SpouseOccupation")) Then
                    lblSpouseOccupation.Visible = True
                    divSpouseOccupationHead.Visible = True
                    lblSpouseOccupation.InnerText = StrConv(dtPat.Rows(0).Item("SpouseOccupation"), vbProperCase)
                Else
                    lblSpouseOccupation.InnerText = " "
                    divSpouseOccupationHead.Visible = False
                    lblSpouseOccupation.Visible = False
                End If

                ' The national ID is upper-cased, unlike the proper-cased fields around it.
                If Not IsDBNull(dtPat.Rows(0).Item("PTC_CIVILCARDNO")) Then
                    lblNationalityID.Visible = True
                    lblNationalityID.InnerText = "National ID : " & StrConv(dtPat.Rows(0).Item("PTC_CIVILCARDNO"), vbUpperCase)
                Else
                    lblNationalityID.InnerText = " "
                    lblNationalityID.Visible = False
                End If

                ' The photo URL is the configured web image path plus a PatientPhoto subfolder,
                ' joined with backslashes. With no photo, the markup source is kept.
                If Not IsDBNull(dtPat.Rows(0).Item("PatientPhoto")) Then
                    imgPhoto.Src = set_dto.WebImagePath & "\PatientPhoto\" & dtPat.Rows(0).Item("PatientPhoto")
                End If

                Dim dtPatInsurance As New DataTable
                Dim CommBL As New OutPatientBLL
                ' When both a scheme and an insurer are present, the insurer check runs second, so
                ' the insurance icon is the one shown. When there are no rows, the icons and label
                ' keep their markup state.
                dtPatInsurance = CommBL.GetPtInsuranceScheme(Request("Pt_no"), Request("VisitNo"))
                If dtPatInsurance.Rows.Count > 0 Then
                    If Not IsDBNull(dtPatInsurance.Rows(0).Item("schemeCode")) Or Not IsDBNull(dtPatInsurance.Rows(0).Item("InsCode")) Then
                        lblInsuranceSchemeStat.Visible = True
                        If Not IsDBNull(dtPatInsurance.Rows(0).Item("schemeCode")) Then
                            imgInsStat.Visible = False
                            imgSchStat.Visible = True
                        End If
                        If Not IsDBNull(dtPatInsurance.Rows(0).Item("InsCode")) Then
                            imgInsStat.Visible = True
                            imgSchStat.Visible = False
                        End If

                        If Not IsDBNull(dtPatInsurance.Rows(0).Item("SchemeDesc")) Then
                            lblInsurSchemeName.InnerText = dtPatInsurance.Rows(0).Item("SchemeDesc")
                        Else
                            lblInsurSchemeName.InnerText = "-"
                        End If
                    Else
                        imgInsStat.Visible = False
                        imgSchStat.Visible = False
                        lblInsuranceSchemeStat.Visible = False
                    End If
                End If

                ' The emergency badge follows the visit's emergency check and is set explicitly in
                ' both cases.
                If objReference.CheckEmergency(Request("VisitNo")) = True Then
                    btnEmergency.Visible = True
                Else
                    btnEmergency.Visible = False
                End If
                If dtPat.Rows.Count > 0 Then
                    If Not IsDBNull(dtPat.Rows(0).Item("PTC_PTTYPE")) Then
                        ' "VI" shows the VIP image and "VV" the VVIP image. Neither one is hidden
                        ' here for other values.
                        If dtPat.Rows(0).Item("PTC_PTTYPE") = "VI" Then
                            imgVIP.Visible = True
                        ElseIf dtPat.Rows(0).Item("PTC_PTTYPE") = "VV" Then
                            imgVVIP.Visible = True
                        End If
                    End If
                End If

                ' "CN" shows the contagious button and "VL" the vulnerable button, each hiding the
                ' other. Any other status leaves both as they were.
                Dim VlFlag As String = objReference.CheckInfectionStatus(Request("Pt_no"))
                If VlFlag = "CN" Then
                    btnContagious.Visible = True
                    btnVulnerble.Visible = False
                ElseIf VlFlag = "VL" Then
                    btnVulnerble.Visible = True
                    btnContagious.Visible = False
                End If


            End If
        Catch ex As Exception
            ObjGNCFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Function


    ''' <summary>
    ''' Builds the reference panel from the first reference row only. The visit and patient numbers
    ''' are HTML-encoded into data attributes on the title element. With no rows the string stays
    ''' empty and the panel is hidden.
    ''' </summary>
    Private Sub GetReferenceDetails()
        Dim objOPConsult As New OpConsultBLL
        Dim dtRef As New DataTable
        Dim GnclFn As New GenFunction

        Try
            dtRef = objOPConsult.GetReferenceDetails(Request("pt_no"), Request("VisitNo"))
            Dim StrRemarks As String = ""
            If dtRef.Rows.Count > 0 Then
                StrRemarks = "<h1 id='btnRefReqSummary' data-cvslno='" & HttpUtility.HtmlEncode(Request("VisitNo")) & "' data-ptno='" & HttpUtility.HtmlEncode(Request("pt_no")) & "' data-reqtype='OP' class='ReferenceTitle' style='background-color: rgb(121, 185, 121);cursor:pointer'>Reference" + "<img src='../img/Letters.png'  class='NewButton' style='float:right;width:10px;height:10px;margin-top: 1px;margin-right: 3px;' title='Show Reference Summary'  /></h1>"
                StrRemarks += "<div style='padding:5px;'>"
                If Not IsDBNull(dtRef.Rows(0).Item("Doctor")) Then
                    StrRemarks = StrRemarks + "Ref. from Dr. " & dtRef.Rows(0).Item("Doctor") & " "
                    If Not IsDBNull(dtRef.Rows(0).Item("SpecialityName")) Then
                        StrRemarks = StrRemarks & ", " & dtRef.Rows(0).Item("SpecialityName")
                    End If
                End If

                ' The referral time uses "dd/MM/yyyy hh:mm tt", and the requested time adds
                ' seconds. Each line is added only when its column is non-null.
                If Not IsDBNull(dtRef.Rows(0).Item("CDate")) Then
                    StrRemarks = StrRemarks + "<br />Ref. on : " + GnclFn.GetDateString(dtRef.Rows(0).Item("CDate"), "dd/MM/yyyy hh:mm tt")
                End If
                If Not IsDBNull(dtRef.Rows(0).Item("RequestedDate")) Then
                    StrRemarks = StrRemarks + "<br />Req. Date : " + GnclFn.GetDateString(dtRef.Rows(0).Item("RequestedDate"), "dd/MM/yyyy hh:mm:ss tt")
                End If

                StrRemarks = StrRemarks + "</div>"
            End If


            If StrRemarks <> "" Then
                divIndROP.Visible = True
                divIndROP.InnerHtml = StrRemarks
            Else
                divIndROP.Visible = False
            End If

        Catch ex As Exception
            GnclFn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Three lookups with the type arguments "D", "X" and "" build one numbered HTML table. The
    ''' heading counts only the first two tables. The third adds at most one bold row, taken from
    ''' its first row. An absent pt_no throws and returns False, and an empty pt_no returns True
    ''' without touching the panel.
    ''' </summary>
    Private Function LoadAllergies() As Boolean
        Dim objAllergy As New AllergiesBLL
        Dim dtAllergy As New DataTable
        Dim dtOtherAllrgy As DataTable
        Dim StrItem As String = ""
        Dim htmltbl As New StringBuilder
        Dim intCount As Integer = 0
        Dim dtHeredity As New DataTable
        Dim Str_Pt As String
        Dim Row, OtherRow As DataRow
        Dim gnclsFunctions As GenFunction
        Try
            Str_Pt = Request("pt_no")
            If Str_Pt.Length > 0 Then
                dtAllergy = objAllergy.RetrieveAsDt(Str_Pt, 50, "D")
                dtOtherAllrgy = objAllergy.RetrieveAsDt(Str_Pt, 50, "X")
                dtHeredity = objAllergy.RetrieveAsDt(Str_Pt, 50, "")
                ' The heading count is computed before the loops, from the two tables' row counts.
                htmltbl.Append("<h1 class='AllergyTitle'>Allergies ( " & (dtAllergy.Rows.Count + dtOtherAllrgy.Rows.Count) & " Nos. )</h1>")
                htmltbl.Append("<div  style='max-height:80px;overflow:auto;padding:4px'>")
                htmltbl.Append("<table style='width:100%'>")
                For Each Row In dtAllergy.Select
                    If StrItem.Length > 0 Then
                        StrItem = StrItem & "<br/>"
                    End If
                    intCount = intCount + 1
                    htmltbl.Append("<tr>")
                    htmltbl.Append("<td style='padding-right:8px;vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);color:gray'>" & intCount & ".")
                    htmltbl.Append("</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);white-space: pre-wrap;word-break: break-word;'>")
                    ' The medicine item is appended in parentheses when present, and the whole
                    ' entry is proper-cased before encoding. For example, "amoxicillin" with item
                    ' "caps 500" gives "Amoxicillin (Caps 500) ".
                    htmltbl.Append(HttpUtility.HtmlEncode(StrConv(Row.Item("GenericName") & IIf(IsDBNull(Row.Item("MedicineItem")), "", " (" & Row.Item("MedicineItem") & ") "), vbProperCase)))
                    htmltbl.Append("</td></tr>")
                Next
                For Each OtherRow In dtOtherAllrgy.Select
                    If StrItem.Length > 0 Then
                        StrItem = StrItem & "<br/>"
                    End If
                    intCount = intCount + 1
                    htmltbl.Append("<tr>")
                    htmltbl.Append("<td style='padding-right:8px;vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);color:gray'>" & intCount & ".")
                    htmltbl.Append("</td><td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);white-space: pre-wrap;word-break: break-word;'>")
                    htmltbl.Append(HttpUtility.HtmlEncode(StrConv(OtherRow.Item("ALGYTYPE") & " (" & OtherRow.Item("OTHERALLERGY") & ") ", vbProperCase)))
                    htmltbl.Append("</td></tr>")
                Next
                If dtHeredity IsNot Nothing Then
                    If dtHeredity.Rows.Count > 0 Then
                        htmltbl.Append("<tr>")
                        intCount = intCount + 1
                        htmltbl.Append("<td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230);font-weight: bold;'>")
                        ' The "NKA" check ignores case and shows the fixed text "No Known
                        ' Allergies". Any other value is HTML-encoded.
                        If dtHeredity.Rows(0).Item("OTHERALLERGY").ToString.ToUpper = "NKA" Then
                            htmltbl.Append("No Known Allergies")
                        Else
                            htmltbl.Append(HttpUtility.HtmlEncode(dtHeredity.Rows(0).Item("OTHERALLERGY").ToString))
                        End If
                        htmltbl.Append("</td></tr>")
                    End If
                End If
                htmltbl.Append("</table>")
                htmltbl.Append("</div>")
                DivAlergy.InnerHtml = htmltbl.ToString()
                ' intCount includes that bold row, so a single NKA entry still makes the panel
                ' visible.
                If intCount > 0 Then
                    DivAlergy.Visible = True
                Else
                    DivAlergy.Visible = False
                End If
            End If
            LoadAllergies = True
        Catch ex As Exception
            gnclsFunctions = New GenFunction
            gnclsFunctions.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            LoadAllergies = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the doctor settings using the session's DoCode, not the query string. Values 1, 2 and
    ''' 3 click the pin image in the dialog title, in the patient-info panel, or in both. Other
    ''' values click nothing. Lab results and vitals are loaded only when their right-panel flags
    ''' are "Y", and their containers are hidden otherwise.
    ''' </summary>
    Private Sub FixPanels()
        Dim objDoctorsetting As New DoctorSettingsDto
        Dim objSettingsBll As New SettingsBLL

        objDoctorsetting = objSettingsBll.GetDoctorSettings(Session("DoCode"))
        Select Case objDoctorsetting.FixedConsultPanel
            Case 1
                RunScript("$('img','#DivDialogTitle').click();", True)
            Case 2
                RunScript("$('img','#divPinPatientInfo').click();", True)
            Case 3
                RunScript("$('img','#DivDialogTitle').click();$('img','#divPinPatientInfo').click();", True)
        End Select

        If objDoctorsetting.ShowLabResultsInRightPanel = "Y" Then
            divLbRsltDetails.Visible = True
            ' The doctor's default history display setting is passed through to the lab-result
            ' loader.
            LoadLabResult(objDoctorsetting.DefaultHistoryDisplay)
        Else
            divLbRsltDetails.Visible = False
        End If

        If objDoctorsetting.ShowVitalsInRightPanel = "Y" Then
            divVtlsDetails.Visible = True
            LoadVitals()
        Else
            divVtlsDetails.Visible = False
        End If


    End Sub
#End Region
End Class
