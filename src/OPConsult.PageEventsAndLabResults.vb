Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI
Imports System.Web
Imports System.Text
Imports System.Globalization

Partial Class EMR_OPConsult
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Builds the "Reference from IP" panel from the first row returned for the request's CvSlno
    ''' with the "CVOP" type. It returns True when the panel is filled, hidden or skipped, and False
    ''' only after an exception is logged. A missing pt_no makes PatientNo.Length throw, which ends
    ''' in the catch; an empty pt_no skips everything and leaves DivReferrence as it was.
    ''' </summary>
    Private Function LoadReferrenceTransferDet() As Boolean
        Dim ipBLL As IPConsultBLL = New Cylaza.Mediware.CAS.Domain.IPConsultBLL
        Dim dt As New System.Data.DataTable
        Dim str As String = ""
        Dim sbRef As New StringBuilder


        Try
            Dim PatientNo As String = Request.Item("pt_no")
            If PatientNo.Length > 0 Then

                If Request("CvSlno") <> "" Then
                    dt = ipBLL.GetReferrenceTransferDetails(Request("CvSlno"), "CVOP")
                    If dt.Rows.Count > 0 Then

                        ' CvSlno and pt_no are HTML-encoded before going into the data- attributes
                        ' that client code reads from btnRefReqSummary. Only the first row of dt
                        ' is ever shown.
                        sbRef.Append("<h1 id='btnRefReqSummary' data-cvslno='" & HttpUtility.HtmlEncode(Request("CvSlno")) & "' data-ptno='" & HttpUtility.HtmlEncode(Request("pt_no")) & "' data-reqtype='OP' class='ReferenceTitle' style='background-color: rgb(121, 185, 121);cursor:pointer'>Reference from IP <img src='../img/Letters.png'  class='NewButton' style='float:right;width:10px;height:10px;margin-top: 1px;margin-right: 3px;' title='Show Reference Summary' /></h1>")
                        sbRef.Append("<div  style='max-height:190px;overflow:auto;margin-top:5px'>")
                        sbRef.Append("<table style='width:100%'>")

                        '' Ref Doctor name
                        sbRef.Append("<tr>")
                        sbRef.Append("<td style='vertical-align:top;border-bottom:1px solid rgb(230, 230, 230)'>")
                        ' ProperCase turns an upper-case speciality such as "GENERAL MEDICINE"
                        ' into "General Medicine". The doctor name is written as stored.
                        sbRef.Append("Reference from IP, by Dr. " & dt.Rows(0)("Doctor") & "   " & "[" & StrConv(dt.Rows(0)("SpecialityName"), VbStrConv.ProperCase) & "]")
                        sbRef.Append("</td></tr>")

                        sbRef.Append("<tr><td>")
                        ' The invariant culture fixes the separators, so the date always appears
                        ' as day/month/year, whatever the server culture.
                        sbRef.Append("Reference On : " & CDate(dt.Rows(0)("CDate")).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
                        sbRef.Append("</td></tr>")

                        sbRef.Append("<tr><td>")
                        ' With "hh" and "tt", a time of 14:05:09 is written as "02:05:09 PM".
                        sbRef.Append("Requested Date : " & CDate(dt.Rows(0)("RequestedDate")).ToString("dd/MM/yyyy hh:mm:ss tt", CultureInfo.InvariantCulture))
                        sbRef.Append("</td></tr>")

                        sbRef.Append("</table>")
                        sbRef.Append("</div>")


                        ' The HTML is set before the panel is made visible. When CvSlno is empty
                        ' or no row comes back, the panel is hidden instead.
                        DivReferrence.InnerHtml = sbRef.ToString
                        DivReferrence.Visible = True
                    Else
                        DivReferrence.Visible = False
                    End If
                Else
                    DivReferrence.Visible = False
                End If
            End If
            Return True
        Catch ex As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Runs its loaders only on the first GET; postbacks rely on view state and on hdnMlcFlag and
    ''' hdnNeedMArkMLC, which are hidden fields that keep their values across posts. The script
    ''' registrations after the If block run on every request, so the MLC checkbox and remarks
    ''' scripts are re-applied after each postback.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Not IsPostBack Then
            ' The flag defaults to "N" and becomes "Y" only when the query string has MLC exactly
            ' "Y"; any other value, or none, leaves "N".
            Me.hdnMlcFlag.Value = "N"
            If Request("MLC") = "Y" Then
                Me.hdnMlcFlag.Value = "Y"
            End If
            Dim gf As New GenFunction

            '' Checking for active session 
            gf.CheckSession()

            ' The loaders run in this order and their True/False results are ignored, so one
            ' failing loader, after logging, does not stop the rest.
            LoadDoctorsMenu()
            LoadPatientInfo()
            FixPanels()
            LoadAllergies()

            '' Reference from Provisional Diagnosis Register
            GetReferenceDetails()
            LoadReferrenceTransferDet()


            LoadClinicalProblemDetails()
            LoadDonordetails()
            GetExternalReferenceDetails()
            GetLastAdmissionDetails()


            ' Passes whatever text lblname holds at this point, after the loaders above have run.
            GenerateTeleConUrl(Request("VisitNo"), Request("DoCode"), Request("pt_no"), lblname.InnerText)
            GetHiddenConsultRights()
            LoadRights()
            Dim objsetbll As New Cylaza.Mediware.CAS.Domain.SettingsBLL
            Dim objset As New Cylaza.Mediware.CAS.Core.DoctorSettingsDto
            ' Settings are read for the doctor code in the request, not the session. Only Mlcmark
            ' exactly "Y" turns on the MLC mark option.
            objset = objsetbll.GetDoctorSettings(Request("DoCode"))
            hdnNeedMArkMLC.Value = "N"
            If objset.Mlcmark = "Y" Then
                hdnNeedMArkMLC.Value = "Y"
            End If
            ' ReviewonMandatory is used directly as the checkbox state.
            chkRevon.Checked = objset.ReviewonMandatory
            LoadReviewdt()
        End If
        ' Passing True wraps the call in a jQuery ready handler, so it runs after the page's
        ' elements exist.
        RunScript("ShowPatientRemarks();", True)
        ' DivMlcMark is shown or hidden on every request from the stored setting, because the
        ' display set by script is not kept across postbacks.
        If Me.hdnNeedMArkMLC.Value = "Y" Then
            RunScript("$('#DivMlcMark').css('display','block');", True)
        Else
            RunScript("$('#DivMlcMark').css('display','none');", True)
        End If
        If Me.hdnMlcFlag.Value = "Y" Then
            imgMLC.Visible = True
            ' Both the checked attribute and data-check='Y' are set, so client code reading either
            ' one sees the MLC mark.
            RunScript("$('#chkMlcMark').attr('checked', true);", True)
            RunScript("$('#chkMlcMark').attr('data-check','Y');", True)
        Else
            imgMLC.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Saves the remarks typed in txtRemarks for the patient. In doctor-wise mode it first decides
    ''' whether this is an ADD or an UPD. Only the empty-remarks path returns a value explicitly;
    ''' the click handler in this document ignores the result.
    ''' </summary>
    Private Function SavePatientRemarks() As Boolean
        Dim objPatientBLL As New Cylaza.Mediware.CAS.Domain.PatientBLL
        Dim dt As New System.Data.DataTable
        Dim doccode As String
        Try
            ' The ADD/UPD status is recomputed from the database only in doctor-wise mode.
            ' Otherwise, hdnRemarkStatus keeps whatever value the client posted.
            If hdnDocwisePatRemarks.Value = "Y" Then
                dt = objPatientBLL.GetPatientRemarks(Request("pt_no"), Request("DoCode"))
                If dt.Rows.Count > 0 Then
                    hdnRemarkStatus.Value = "UPD"
                Else
                    hdnRemarkStatus.Value = "ADD"
                End If
                ' A new remark may not be empty. The warning is registered first and then a
                ' ready-time click on btnRemarks, so the remarks dialog opens again after the
                ' postback.
                If hdnRemarkStatus.Value = "ADD" AndAlso txtRemarks.Value.Trim = "" Then
                    RunScript("ShowRemarksWarning('Warning','Please enter remarks !.')", False)
                    RunScript("$('#btnRemarks').click();", True)
                    Return False
                End If
            End If
            Dim patno As String = Request("pt_no")
            doccode = Request("DoCode")
            Dim objIPNursingNotesBLL As New Cylaza.Mediware.CAS.Domain.IPNursingNotesBLL
            Dim deptcode As String = ""
            ' A missing DoCode compares equal to "" in VB, so the department lookup is skipped and
            ' deptcode stays empty.
            If Not doccode = "" Then
                deptcode = objIPNursingNotesBLL.GetDepartmentByDoCode(doccode)
            End If

            If patno.Length > 0 Then
                ' The remark type comes from the rdbremarks selection. The mode flag and the
                ' ADD/UPD status decide how the BLL stores the remark.
                If objPatientBLL.SavePatientRemarks(patno, txtRemarks.Value.Trim, doccode, deptcode, rdbremarks.SelectedValue.Trim, hdnDocwisePatRemarks.Value, _
                                                  hdnRemarkStatus.Value.Trim) Then
                    ' On success, the save button is hidden and DivRemarks is shown. On failure,
                    ' the button is shown again so the user can retry.
                    RunScript("$('#btnSaveRemarks').hide();", True)
                    DivRemarks.Style("display") = "block"
                Else
                    RunScript("$('#btnSaveRemarks').show();", True)
                End If

            End If
        Catch ex As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Function
    ''' <summary>
    ''' Shows the first clinical problem row for the patient, or hides both the heading and the body
    ''' when there is none. Errors are only logged, and the return value is never set.
    ''' </summary>
    Private Function LoadClinicalProblemDetails() As Boolean
        Dim dt As System.Data.DataTable
        Dim gf As New GenFunction
        Dim objClinicalProb As New Cylaza.Mediware.CAS.Domain.OpConsultBLL
        Dim objClinicalProbDto As New Cylaza.Mediware.CAS.Core.OpConsultDto
        dt = New System.Data.DataTable
        Try
            dt = objClinicalProb.GetClinicalProblemDetails(Request("pt_no"))
            If dt.Rows.Count > 0 Then
                divClinicalProblem.Visible = True
                divCPhead.Visible = True
                ' InnerText encodes the text for display. The data-clinical attribute carries the
                ' same text with line breaks turned into <br /> for client-side use.
                divClinicalProblem.InnerText = dt.Rows(0)("CPC_CLProblem")
                ' CRLF is replaced before lone CR and LF, so "a" CRLF "b" becomes "a<br />b" with
                ' one break rather than two.
                divClinicalProblem.Attributes.Add("data-clinical", dt.Rows(0)("CPC_CLProblem").ToString.Replace(vbCrLf, "<br />").Replace(vbCr, "<br />").Replace(vbLf, "<br />"))
            Else
                divClinicalProblem.Visible = False
                divCPhead.Visible = False
            End If
        Catch ex As Exception
            gf.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Function
    
    ''' <summary>
    ''' An allergy change can affect the patient header, so both are reloaded.
    ''' </summary>
    Protected Sub btnRefreshAllergy_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshAllergy.ServerClick
        LoadAllergies()
        LoadPatientInfo()
    End Sub

    Protected Sub btnRefreshPatientInfo_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshPatientInfo.ServerClick
        LoadPatientInfo()
    End Sub

    Protected Sub btnSaveRemarks_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSaveRemarks.ServerClick
        SavePatientRemarks()
    End Sub

    ''' <summary>
    ''' Registers a script block for this request. When addScriptTag is True, the script is wrapped
    ''' in a jQuery ready handler. The final True argument to RegisterClientScriptBlock always adds
    ''' the script tags.
    ''' </summary>
    Private Sub RunScript(ByVal Script As String, Optional ByVal addScriptTag As Boolean = False)
        '' This function will Register the JScrips according to paramaters
        If addScriptTag = True Then
            Script = "$(document).ready(function() {   " & Script & "});"
        End If

        ' RegisterClientScriptBlock ignores a second block with the same type and key. The key
        ' joins the current second with Rnd(1500), which returns the next number in the random
        ' sequence, so several calls in one request get different keys and are all emitted.
        ScriptManager.RegisterClientScriptBlock(Me, Me.GetType, DateTime.Now.ToString("yyyyMMddHHmmss") & CStr(Rnd(1500)), Script, True)

    End Sub

    Protected Sub btnRefreshClinicalProblem_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefreshClinicalProblem.ServerClick
        LoadClinicalProblemDetails()

    End Sub


    ''' <summary>
    ''' Reloads the right-panel lab results and vitals. Each one is loaded only if the request's
    ''' doctor settings have its flag set exactly to "Y". Request keys are case-insensitive, so
    ''' "docode" reads the same value as "DoCode".
    ''' </summary>
    Protected Sub btnRefershLabResults_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefershLabResults.ServerClick

        Dim objDoctorSettingsDto As New Cylaza.Mediware.CAS.Core.DoctorSettingsDto
        Dim objBLL As New Cylaza.Mediware.CAS.Domain.SettingsBLL
        objDoctorSettingsDto = objBLL.GetDoctorSettings(Session("DoCode"))

        If objBLL.GetDoctorSettings(Request("docode")).ShowLabResultsInRightPanel = "Y" Then
            LoadLabResult()
        End If
        If objBLL.GetDoctorSettings(Request("docode")).ShowVitalsInRightPanel = "Y" Then
            LoadVitals()
        End If


    End Sub
    ''' <summary>
    ''' Sets the donor label and button from the visit. If no visit is found, the controls keep
    ''' their markup state. The button text set here is what btnDonor_ServerClick later reads to
    ''' decide which way to toggle.
    ''' </summary>
    Sub LoadDonordetails()
        Dim objvisitbll As New Cylaza.Mediware.CAS.Domain.VisitBLL
        Dim objvisitdto As New Cylaza.Mediware.CAS.Core.VisitDto
        objvisitdto = objvisitbll.GetVisit(Request("VisitNo"), Request("pt_no"), Request("DoCode"), "")
        If Not objvisitdto Is Nothing Then
            If objvisitdto.IsDonor = True Then
                Me.lblDonor.Visible = True
                Me.btnDonor.Visible = True
                Me.btnDonor.Value = "Unmark Donor"
                Me.btnDonor.Attributes.Add("title", "Unmark Donor")
                lblTitleDonor.Visible = True
            Else
                Me.lblDonor.Visible = False
                Me.btnDonor.Visible = True
                Me.lblTitleDonor.Visible = False
                Me.btnDonor.Value = "Donor"
                Me.btnDonor.Attributes.Add("title", "Mark as Donor")
            End If

        End If
    End Sub

    ''' <summary>
    ''' Works in two postbacks. If hidNewflag is not "T", it only shows a confirmation dialog. When
    ''' the post arrives with hidNewflag "T", it saves the change. Both paths reset hidNewflag to
    ''' "F", so every change needs a fresh confirmation.
    ''' </summary>
    Protected Sub btnDonor_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDonor.ServerClick
        Dim objvisitbll As New Cylaza.Mediware.CAS.Domain.VisitBLL
        Dim message As String
        Dim DonorStatus As String = ""
        If hidNewflag.Value <> "T" Then
            hidNewflag.Value = "F"
            If btnDonor.Value = "Unmark Donor" Then
                message = "Do you want to Unmark as a donor ? "
            Else
                message = "Do you want to Mark as a donor ? "
            End If
            Me.divconfirmation.InnerText = message
            ' The message is placed inside a single-quoted JavaScript string. This works only
            ' because the fixed messages contain no quotes.
            RunScript("$('#divconfirmation').text('" & message & "');", False)
            RunScript("ShowDialog();", False)
        Else
            hidNewflag.Value = "F"
            ' The current button text gives the current state: "Unmark Donor" means the patient is
            ' a donor, so the new status is "N". Any other text gives "Y".
            If btnDonor.Value = "Unmark Donor" Then
                DonorStatus = "N"
            Else
                DonorStatus = "Y"
            End If
            If objvisitbll.SetPatientAsDonor(Request("VisitNo"), Request("DoCode"), DonorStatus) = True Then
                Me.btnDonor.Visible = True
                Me.lblDonor.Visible = True
                If DonorStatus = "Y" Then
                    Me.btnDonor.Value = "Unmark Donor"
                    Me.btnDonor.Attributes.Add("title", "Unmark Donor")
                Else
                    Me.btnDonor.Value = "Donor"
                    Me.btnDonor.Attributes.Add("title", "Mark as Donor")
                    Me.lblDonor.Visible = False
                    lblTitleDonor.Visible = False
                End If

            Else
                ' If the save fails, the controls fall back to the not-donor display, whatever the
                ' state was before.
                Me.lblDonor.Visible = False
                Me.btnDonor.Visible = True
                Me.btnDonor.Value = "Donor"
                Me.btnDonor.Attributes.Add("title", "Mark as Donor")
            End If
        End If
    End Sub


    ''' <summary>
    ''' Moves the visit to Re-Consult only when VSC_STATUS is "C" and RECONSULT is "N". Otherwise it
    ''' warns why not. A null or empty table, or status "C" with RECONSULT null or any value other
    ''' than "Y" or "N", produces no message.
    ''' </summary>
    Protected Sub btnReConsult_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReConsult.ServerClick
        Dim objbll As New Cylaza.Mediware.CAS.Domain.OpConsultBLL
        Dim dt As New System.Data.DataTable


        Try
            dt = objbll.GetReconsultstatus(Request("VisitNo"), Request("DoCode"))
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    ' The IsDBNull checks come before AndAlso, so the string comparisons run only
                    ' on non-null values.
                    If (Not IsDBNull(dt.Rows(0)("VSC_STATUS")) And Not IsDBNull(dt.Rows(0)("RECONSULT"))) AndAlso (dt.Rows(0)("VSC_STATUS") = "C" And dt.Rows(0)("RECONSULT") = "N") Then
                        If objbll.ChangeReconsultStatus(Request("VisitNo"), Request("Docode")) = True Then
                            RunScript("ShowError('Info','Patient status changed to Re-Consult')", False)
                        Else
                            RunScript("ShowError('Warning','Unable to change status to Re-consult !.')", False)
                        End If
                    Else
                        ' A null status or any status other than "C" gives the same "must be
                        ' consulted" warning. Only "C" with RECONSULT "Y" reports that the visit
                        ' is already in Re-Consult.
                        If IsDBNull(dt.Rows(0)("VSC_STATUS")) Then
                            RunScript("ShowError('Warning','Patient must be in consulted status !.')", False)
                        ElseIf Not IsDBNull(dt.Rows(0)("VSC_STATUS")) AndAlso dt.Rows(0)("VSC_STATUS") <> "C" Then
                            RunScript("ShowError('Warning','Patient must be in consulted status !.')", False)
                        ElseIf (Not IsDBNull(dt.Rows(0)("VSC_STATUS")) And Not IsDBNull(dt.Rows(0)("RECONSULT"))) AndAlso (dt.Rows(0)("VSC_STATUS") = "C" And dt.Rows(0)("RECONSULT") = "Y") Then
                            RunScript("ShowError('Warning','Patient is already in Re-consult status !.')", False)
                        End If
                    End If
                End If
            End If


        Catch ex As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Renders the right-panel lab results into divLbRslists. Passing sHistory "Y" switches to a
    ''' six-month abnormal-only view, with where "S". Otherwise the results span the previous visit
    ''' up to the current one, with where "Y". It returns True even when pt_no is empty and nothing
    ''' is rendered.
    ''' </summary>
    Private Function LoadLabResult(Optional ByVal sHistory As String = "") As Boolean

        Dim SbLb As New Text.StringBuilder
        Dim loaddt As DateTime
        Dim dtto As DateTime
        Dim RowNo As Integer = 0
        Dim dt As New System.Data.DataTable
        Dim objdbfun As New ClassDbFunctions
        Dim previousdate As String
        Dim Provisionalstring As String = ""
        Dim ProvisionalClass As String = ""
        Dim LabResultBLL As New Cylaza.Mediware.CAS.Domain.LabResultBLL
        Dim objCpoe As New Cylaza.Mediware.CAS.Domain.OpConsultBLL
        previousdate = ""
        Dim opvisitdt As New System.Data.DataTable
        Dim where As String = "Y"
        Dim VisitDate As DateTime
        Dim ResultFilter As String = ""

        Try

            If sHistory = "Y" Then
                where = "S"
            End If


            Dim patno As String = Request("pt_no")

            If patno.Length > 0 Then
                If where = "S" Then

                    ' The history window is the last six months up to today. Only rows with panic
                    ' or abnormal above zero pass the filter.
                    dtto = System.DateTime.Today
                    loaddt = System.DateTime.Today.AddMonths(-6)

                    '' to bring the corrected rows with panic and abnormal greater than 0
                    ResultFilter = "panic > 0 or abnormal > 0"
                Else
                    '' Since the left panel date sorts in descending with todays date come on top. 
                    objdbfun.ConvertToDate(Request("VisitDate"), VisitDate, "dd/MM/yyyy")
                    ' By default the window ends at the request's VisitDate. The visit list below
                    ' may narrow it.
                    dtto = VisitDate

                    opvisitdt = objCpoe.GetOpVisits(Request("pt_no"), Request("DoCode"), 0, "N")
                    If opvisitdt.Rows.Count > 0 Then
                        ' DataTable expressions read #-delimited dates in the invariant format, so
                        ' the date is formatted with InvariantCulture rather than the server
                        ' culture.
                        If opvisitdt.Select("VISITDATE <= #" & VisitDate.ToString(CultureInfo.InvariantCulture) & "#").Length > 0 Then


                            Dim dtvd As New System.Data.DataTable
                            ' CopyToDataTable would throw on an empty result, which is why the
                            ' same Select was checked for rows first. The sort puts the latest
                            ' visit on or before VisitDate first.
                            dtvd = opvisitdt.Select("VISITDATE <= #" & VisitDate.ToString(CultureInfo.InvariantCulture) & "#", "VISITDATE DESC").CopyToDataTable
                            If dtvd.Rows.Count > 0 Then
                                ' With visits D1 > D2 > D3 on or before VisitDate, dtto = D1 and
                                ' loaddt = D2, so the range covers results between the previous
                                ' visit and this one. With a single visit, both ends equal it. If
                                ' visits exist but none is on or before VisitDate, loaddt keeps
                                ' its default DateTime.MinValue.
                                dtto = CDate(dtvd.Rows(0)("VISITDATE"))
                                If dtvd.Rows.Count > 1 Then
                                    loaddt = CDate(dtvd.Rows(1)("VISITDATE"))
                                Else
                                    loaddt = CDate(dtvd.Rows(0)("VISITDATE"))
                                End If
                            End If
                        End If
                    Else
                        dtto = VisitDate
                        loaddt = VisitDate
                    End If

                  
                End If
                SbLb.Append("<div  style='max-height:220px;overflow:auto;'>")
                SbLb.Append("<table class='TableData FS11' bgcolor='#FFFFFF' style='width: 100%;'>")
                ' A count of 0 means the doctor has marked no lab tests, which shows the settings
                ' message. A positive count loads the results. A negative count writes neither
                ' rows nor a message.
                Dim check As Integer = LabResultBLL.SelecteLabResulsforRightPanel(Request("DoCode"))
                If check <> 0 Then

                    If check > 0 Then

                        dt = LabResultBLL.GetLabResults(Request("pt_no"), loaddt, dtto, "", "", "", "", Request("DoCode"), where, 0, "", 0, "")

                        ' In the visit view, ResultFilter is empty, and an empty filter makes
                        ' Select return every row. Both views sort newest first by bmd_date.
                        If dt.Select(ResultFilter, "bmd_date DESC").Length > 0 Then


                            SbLb.Append("<tr>")
                            SbLb.Append("<td class='TableHead'><b>" & "Procedure" & "</b></td>")
                            SbLb.Append("<td class='TableHead' style='text-align: center;'><b>" & "Result" & "</b></td>")
                            SbLb.Append("</tr>")


                            For Each dr As DataRow In dt.Select(ResultFilter, "bmd_date DESC")

                                RowNo = RowNo + 1

                                ' A TSC_CHECKED value of "P" marks the row as provisional. It adds
                                ' a "P" badge to the result cell and a colour class to the row.
                                If dr("TSC_CHECKED") = "P" Then
                                    Provisionalstring = "<span class='Provisional' title='Provisional Result'>P</span>"
                                    ProvisionalClass = "class='ProvisionalColor' title='Provisional Result' "
                                Else
                                    Provisionalstring = ""
                                    ProvisionalClass = ""
                                End If




                                ' Rows are sorted newest first, so each distinct timestamp string
                                ' gets one grey header row above its results. Three rows where two
                                ' share a timestamp produce two headers.
                                If previousdate = objdbfun.GetDateString(CDate(dr("bmd_date")), "dd/MM/yyyy hh:mm:ss tt") Then

                                    '' do nothing
                                Else

                                    SbLb.Append("<tr><td class='TableData' style='padding-left: 2px;background-color: #ccc;font-weight: bold;padding-top: 3px;' colspan='2'>" & objdbfun.GetDateString(CDate(dr("bmd_date")), "dd/MM/yyyy hh:mm:ss tt") & "</td></tr>")
                                    previousdate = objdbfun.GetDateString(CDate(dr("bmd_date")), "dd/MM/yyyy hh:mm:ss tt")
                                End If
                                SbLb.Append("<tr " & ProvisionalClass & "><td class='TableData' style='padding-left: 2px;'>" & dr("PDC_PRINT").ToString & "</td>")
                                ' Text results in TSC_RESULT take precedence over numeric ones in
                                ' TSN_RESULT. A row with neither gets an empty cell.
                                If IsDBNull(dr("TSC_RESULT")) = False And dr("TSC_RESULT").ToString.Trim <> "" Then


                                    SbLb.Append("<td  class='TableData FB' style='padding-top: 3px;text-align: center;'>" & Provisionalstring & "" & dr("TSC_RESULT") & " " & IIf(IsDBNull(dr("tsc_resultsymbol")), "", dr("tsc_resultsymbol")) & "</td>")


                                ElseIf IsDBNull(dr("TSN_RESULT")) = False And dr("TSN_RESULT").ToString.Trim <> "" Then


                                    ' The out-of-range check runs only when both limits are
                                    ' numeric. With a normal range of 4 to 10, a result of 12 is
                                    ' shown in red and a result of 7 in the normal style.
                                    If IsNumeric(dr("TSN_FROM_NORM")) = True And IsNumeric(dr("TSN_TO_NORM")) = True Then


                                        If (dr("TSN_RESULT") < dr("TSN_FROM_NORM") Or dr("TSN_RESULT") > dr("TSN_TO_NORM")) Then


                                            SbLb.Append("<td  class='TableData FB' style='padding-top: 3px;text-align: center;'>" & Provisionalstring & "<span style='color:red'>" & Val(dr("TSN_RESULT")) & "  " & IIf(IsDBNull(dr("tsc_resultsymbol")), "", dr("tsc_resultsymbol")) & "</span></td>")


                                        Else

                                            SbLb.Append("<td  class='TableData FB' style='padding-top: 3px;text-align: center;'>" & Provisionalstring & "" & Val(dr("TSN_RESULT")) & "  " & IIf(IsDBNull(dr("tsc_resultsymbol")), "", dr("tsc_resultsymbol")) & "</td>")

                                        End If
                                    Else
                                        SbLb.Append("<td  class='TableData FB' style='padding-top: 3px;text-align: center;'>" & Provisionalstring & "" & Val(dr("TSN_RESULT")) & "  " & IIf(IsDBNull(dr("tsc_resultsymbol")), "", dr("tsc_resultsymbol")) & "</td>")
                                    End If
                                Else
                                    SbLb.Append("<td  class='TableData FB' style='padding-top: 3px;text-align: center;'></td>")
                                End If
                            Next

                        Else

                            SbLb.Append("<tr><td class='TableData' style='text-align: center;' colspan='3'>" & "No results found." & "</td></tr>")
                        End If

                    End If
                Else
                    SbLb.Append("<tr><td class='TableData' style='text-align: center;' colspan='3'>" & "Mark lab tests in settings page." & "</td></tr>")

                End If

                SbLb.Append("</table>")
                SbLb.Append("</div>")
                ' The panel's HTML is replaced only when pt_no is non-empty. Otherwise, the
                ' previous content stays.
                divLbRslists.InnerHtml = SbLb.ToString()

            End If
            Return True
        Catch ex As Exception
            Dim objGenFun As New GenFunction
            objGenFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False
        End Try

    End Function
End Class
