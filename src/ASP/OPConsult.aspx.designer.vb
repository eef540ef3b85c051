Option Strict On
Option Explicit On

Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
Partial Public Class emr_opconsult_aspx
    Inherits Global.EMR_OPConsult
    Implements System.Web.SessionState.IRequiresSessionState

    Private Shared __initialized As Boolean
    Private Shared __stringResource As Object
    Private Shared __fileDependencies As Object

    '''<summary>
    '''ScriptManager1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''menuContainer control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divconfirmation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''updateProgress1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''imgPhoto control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnTeleConsult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnContagious control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnVulnerble control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnEmergency control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''imgMLC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''imgVIP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''imgVVIP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblDonor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblInvitationStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnMeetingId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnRevS control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''txtInvData control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnPatMobile control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnPatEmail control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblPatientId control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblPatientName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblPatientAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divOccupationHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblPatientOccupation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divSpouseOccupationHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblSpouseOccupation control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblPatientContact control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblPatientAddress control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblDistrict control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblNationalityID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''LblDocName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblpatientInsurance control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblInsurSchemeName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''imgInsStat control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''imgSchStat control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblInsuranceSchemeStat control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divIndROP control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divRemarklists control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''txtRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''rdbremarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnSaveRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''DivRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnRefreshAllergy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnRefreshPatientInfo control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnRefreshClinicalProblem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnRefershLabResults control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnloadreviewdt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnConsultdialogclose control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnMlcFlag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnNeedMArkMLC control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnDocwisePatRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnRemarkStatus control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnHiddenConsult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hdnreviewdt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''hidNewflag control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''chkRevon control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''txtReviewDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnappointment control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''generate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''BtnPatRecord control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnPrevRemarks control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnReConsult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnDonor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''btnHideConsult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''DivAlergy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''DivReferrence control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divClinicalProblem control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divCPhead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divLastAdmission control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divLbRslists control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divLbRsltDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''DivLbRsltHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divVHeading control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divVtlslists control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''divVtlsDetails control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''DivVtlSgnHead control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''DivExtReference control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''UpdPanelAllergy control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblVisitDate control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblTitleDonor control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblid control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblname control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''lblAge control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''LblDoc control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''iFrameGraphPage1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    '''<summary>
    '''OpConsult control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>

    <DebuggerNonUserCode()>
    Public Sub New()
        Me.AppRelativeVirtualPath = "~/EMR/OPConsult.aspx"
        If Not __initialized Then
            __stringResource = Me.ReadStringResource()
            Dim dependencies As String() = New String(3) {}
            dependencies(0) = "~/EMR/OPConsult.aspx"
            dependencies(1) = "~/EMR/OPConsult.aspx.vb"
            dependencies(2) = "~/UIComponents/Alerts.ascx"
            dependencies(3) = "~/UIComponents/Alerts.ascx.vb"
            __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
            __initialized = True
        End If
    End Sub

    Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
        Get
            Return False
        End Get
    End Property

    <DebuggerNonUserCode()>
    Private Function __BuildControlScriptManager1() As ScriptManager
        Dim ctrl As New ScriptManager()
        ScriptManager1 = ctrl
        ctrl.ID = "ScriptManager1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlalert1() As uicomponents_alerts_ascx
        Dim ctrl As New uicomponents_alerts_ascx()
        alert1 = ctrl
        ctrl.InitializeAsUserControl(Me.Page)
        ctrl.ID = "alert1"
        ctrl.KeepAlive = False
        ctrl.DisableAlerts = True
        ctrl.CurrentModule = "WE"
        ctrl.DisableChat = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlmenuContainer() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("section")
        menuContainer = ctrl
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "ac-container")
        ctrl.ID = "menuContainer"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivconfirmation() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divconfirmation = ctrl
        ctrl.ID = "divconfirmation"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "Confirmation")
        attr.SetAttribute("style", "width: 20%; text-align: center; padding-top: 3%; padding-bottom: 2%; font-size: 12px; font-weight: bold; display: none;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control2(__ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    <div class=""divLoadStatus"" style=""top: 40px"">" & vbCrLf & "                        Working...Please Wait..." & vbCrLf & "                    </div>" & vbCrLf & "                "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlupdateProgress1() As UpdateProgress
        Dim ctrl As New UpdateProgress()
        updateProgress1 = ctrl
        ctrl.ProgressTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control2))
        ctrl.ID = "updateProgress1"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgPhoto() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgPhoto = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/nophoto.png"
        ctrl.ID = "imgPhoto"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "LGShadow LGBorder")
        attr.SetAttribute("style", "padding: 4px; border-color: rgb(168, 168, 168); width: 43%;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnTeleConsult() As HtmlImage
        Dim ctrl As New HtmlImage()
        btnTeleConsult = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../img/Tele-medicine.png"
        ctrl.ID = "btnTeleConsult"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "NewButton")
        attr.SetAttribute("title", "Tele Consultation")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnContagious() As HtmlImage
        Dim ctrl As New HtmlImage()
        btnContagious = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../img/Diseases.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "Contagious")
        attr.SetAttribute("class", "Vulnerable Contagious InfectionFlag")
        ctrl.Visible = False
        ctrl.ID = "btnContagious"
        attr.SetAttribute("style", "margin-top: -2px;width:auto;cursor:pointer;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnVulnerble() As HtmlImage
        Dim ctrl As New HtmlImage()
        btnVulnerble = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../img/Diseases.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "Vulnerable")
        attr.SetAttribute("class", "Vulnerable  InfectionFlag")
        ctrl.Visible = False
        ctrl.ID = "btnVulnerble"
        attr.SetAttribute("style", "margin-top: -2px;width:auto;cursor:pointer;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnEmergency() As HtmlImage
        Dim ctrl As New HtmlImage()
        btnEmergency = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/Emergency.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "Emergency")
        ctrl.Visible = False
        ctrl.ID = "btnEmergency"
        attr.SetAttribute("style", "width:auto;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgMLC() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgMLC = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/MLC.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "MLC")
        ctrl.Visible = False
        ctrl.ID = "imgMLC"
        attr.SetAttribute("style", "width:auto;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgVIP() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgVIP = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/vip.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "VIP Patient")
        ctrl.Visible = False
        ctrl.ID = "imgVIP"
        attr.SetAttribute("style", "padding-top: 5px;width:auto;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgVVIP() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgVVIP = ctrl
        ctrl.TemplateControl = Me
        ctrl.Src = "../Img/vvip.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "VVIP Patient")
        ctrl.Visible = False
        ctrl.ID = "imgVVIP"
        attr.SetAttribute("style", "padding-top: 5px;width:auto;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblDonor() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblDonor = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "blueOvalBox")
        ctrl.ID = "lblDonor"
        ctrl.Visible = False
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Donor"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInvitationStatus() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblInvitationStatus = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "lblInvitationStatus"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "padding: 10px;display: block;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnMeetingId() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnMeetingId = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnMeetingId"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnRevS() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnRevS = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnRevS"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtInvData() As HtmlTextArea
        Dim ctrl As New HtmlTextArea()
        txtInvData = ctrl
        ctrl.TemplateControl = Me
        ctrl.Name = "txtInvData"
        ctrl.Disabled = True
        ctrl.ID = "txtInvData"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("maxlength", "150")
        attr.SetAttribute("style", "width: 100%;height:100px;display:none;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnPatMobile() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnPatMobile = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnPatMobile"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnPatEmail() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnPatEmail = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnPatEmail"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientId() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientId = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "BlueRTCurveBox EnableSelection")
        ctrl.ID = "lblPatientId"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientName() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientName = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "RedRBCurveBox")
        ctrl.ID = "lblPatientName"
        attr.SetAttribute("style", "padding-top:3px;padding-bottom:3px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientAge() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientAge = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientAge"
        attr.SetAttribute("style", "text-align: right; font-weight: bold; font-size: 14px; color: black; line-height: 21px; border-bottom: 1px solid gray; margin-bottom: 5px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivOccupationHead() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divOccupationHead = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "divOccupationHead"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Occupation"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientOccupation() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientOccupation = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientOccupation"
        attr.SetAttribute("style", "background-color: rgba(57, 153, 19, 0.16); color: rgb(27, 25, 27); font-weight: bold; padding: 5px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivSpouseOccupationHead() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divSpouseOccupationHead = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "divSpouseOccupationHead"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("Spouse's Occupation"))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblSpouseOccupation() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblSpouseOccupation = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblSpouseOccupation"
        attr.SetAttribute("style", "background-color: rgba(57, 153, 19, 0.16); color: rgb(27, 25, 27); font-weight: bold; padding: 5px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientContact() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientContact = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientContact"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblPatientAddress() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblPatientAddress = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblPatientAddress"
        attr.SetAttribute("style", "white-space: normal;word-break: break-word;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblDistrict() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblDistrict = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblDistrict"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblNationalityID() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblNationalityID = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub EnableSelection")
        ctrl.ID = "lblNationalityID"
        attr.SetAttribute("style", "font-weight: bold; margin: 4px 0px; word-break: break-all;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLblDocName() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        LblDocName = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "LblDocName"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblpatientInsurance() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblpatientInsurance = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "lblpatientInsurance"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInsurSchemeName() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblInsurSchemeName = ctrl
        ctrl.ID = "lblInsurSchemeName"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgInsStat() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgInsStat = ctrl
        ctrl.Src = "../Img/umbrella.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "Insured")
        attr.SetAttribute("style", "position: relative; margin-top: 3px; float: right;")
        ctrl.ID = "imgInsStat"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlimgSchStat() As HtmlImage
        Dim ctrl As New HtmlImage()
        imgSchStat = ctrl
        ctrl.Src = "../Img/Scheme.png"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("title", "Scheme")
        attr.SetAttribute("style", "position: relative; margin-top: 3px; float: right;")
        ctrl.ID = "imgSchStat"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblInsuranceSchemeStat() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        lblInsuranceSchemeStat = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "RedRBCurveBox")
        ctrl.ID = "lblInsuranceSchemeStat"
        attr.SetAttribute("style", "    background-color: rgb(109, 109, 109);font-weight: normal;line-height: 20px;margin-top: 2px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControllblInsurSchemeName())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlimgInsStat())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlimgSchStat())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivIndROP() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divIndROP = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divIndROP"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "LGBorder")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivRemarklists() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divRemarklists = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divRemarklists"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "height:95%;padding: 2px; ")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtRemarks() As HtmlTextArea
        Dim ctrl As New HtmlTextArea()
        txtRemarks = ctrl
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("placeholder", "Enter Remarks")
        ctrl.ID = "txtRemarks"
        attr.SetAttribute("maxlength", "2000")
        attr.SetAttribute("style", "max-height: 300px;border-left:none;")
        attr.SetAttribute("class", "Mandatory")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control5() As ListItem
        Dim item As New ListItem()
        item.Value = "M"
        Dim attr As IAttributeAccessor = item
        attr.SetAttribute("Style", "margin-right: 5px;color: #000;")
        attr.SetAttribute("title", "Show remarks only for me")
        item.Text = "Me Only"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control6() As ListItem
        Dim item As New ListItem()
        item.Value = "D"
        Dim attr As IAttributeAccessor = item
        attr.SetAttribute("Style", "margin-right: 5px; color: #000;")
        attr.SetAttribute("title", "Show remarks only for my department")
        item.Text = "Department"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControl__control7() As ListItem
        Dim item As New ListItem()
        item.Value = "A"
        Dim attr As IAttributeAccessor = item
        attr.SetAttribute("style", "margin-right: 5px; color: #000;")
        item.Selected = True
        attr.SetAttribute("title", "Show remarks in all department")
        item.Text = "All"
        Return item
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control4(__ctrl As ListItemCollection)
        __ctrl.Add(__BuildControl__control5())
        __ctrl.Add(__BuildControl__control6())
        __ctrl.Add(__BuildControl__control7())
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlrdbremarks() As RadioButtonList
        Dim ctrl As New RadioButtonList()
        rdbremarks = ctrl
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "rdbremarks"
        ctrl.RepeatDirection = RepeatDirection.Horizontal
        ctrl.RepeatLayout = RepeatLayout.Flow
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("Style", "padding-left: 5px;margin-top:-6px;line-height: 19px;")
        __BuildControl__control4(ctrl.Items)
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnSaveRemarks() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnSaveRemarks = ctrl
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnSaveRemarks"
        ctrl.Value = "Save"
        attr.SetAttribute("class", "NewButton")
        attr.SetAttribute("title", "Save remarks")
        attr.SetAttribute("style", "margin-left:3px;margin-top:1px;display:none;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivRemarks() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivRemarks = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivRemarks"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "width: 100%;margin-top:2px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 631, True))
        parser.AddParsedSubObject(__BuildControltxtRemarks())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(631, 473, True))
        parser.AddParsedSubObject(__BuildControlrdbremarks())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                "))
        parser.AddParsedSubObject(__BuildControlbtnSaveRemarks())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                             </div>" & vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnRefreshAllergy() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnRefreshAllergy = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnRefreshAllergy"
        ctrl.Value = "refresh"
        attr.SetAttribute("style", "display: none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnRefreshPatientInfo() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnRefreshPatientInfo = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnRefreshPatientInfo"
        ctrl.Value = "refresh"
        attr.SetAttribute("style", "display: none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnRefreshClinicalProblem() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnRefreshClinicalProblem = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnRefreshClinicalProblem"
        ctrl.Value = "refresh"
        attr.SetAttribute("style", "display: none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnRefershLabResults() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnRefershLabResults = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnRefershLabResults"
        ctrl.Value = "refresh"
        attr.SetAttribute("style", "display: none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnloadreviewdt() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnloadreviewdt = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnloadreviewdt"
        ctrl.Value = "refresh"
        attr.SetAttribute("style", "display: none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnConsultdialogclose() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnConsultdialogclose = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        ctrl.ID = "btnConsultdialogclose"
        attr.SetAttribute("style", "display: none")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnMlcFlag() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnMlcFlag = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnMlcFlag"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnNeedMArkMLC() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnNeedMArkMLC = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnNeedMArkMLC"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnDocwisePatRemarks() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnDocwisePatRemarks = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnDocwisePatRemarks"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnRemarkStatus() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnRemarkStatus = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnRemarkStatus"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnHiddenConsult() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnHiddenConsult = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnHiddenConsult"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhdnreviewdt() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hdnreviewdt = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hdnreviewdt"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlhidNewflag() As HtmlInputHidden
        Dim ctrl As New HtmlInputHidden()
        hidNewflag = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "hidden")
        ctrl.ID = "hidNewflag"
        ctrl.Value = "F"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlchkRevon() As HtmlInputCheckBox
        Dim ctrl As New HtmlInputCheckBox()
        chkRevon = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "checkbox")
        ctrl.Name = "chkRevon"
        ctrl.ID = "chkRevon"
        attr.SetAttribute("style", "vertical-align: middle;")
        ctrl.Checked = True
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControltxtReviewDate() As HtmlInputText
        Dim ctrl As New HtmlInputText()
        txtReviewDate = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "text")
        ctrl.Name = "txtReviewDate"
        ctrl.ID = "txtReviewDate"
        attr.SetAttribute("style", "width: 64px; height:19px;")
        attr.SetAttribute("autoComplete", "off")
        attr.SetAttribute("class", "Mandatory")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnappointment() As HtmlInputImage
        Dim ctrl As New HtmlInputImage()
        btnappointment = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "image")
        ctrl.ID = "btnappointment"
        attr.SetAttribute("class", "NewButton")
        ctrl.Src = "../Img/Appointment.png"
        attr.SetAttribute("style", "display: none; margin-left: 1px; vertical-align: middle;")
        attr.SetAttribute("title", "Book appointment")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlgenerate() As Button
        Dim ctrl As New Button()
        generate = ctrl
        ctrl.TemplateControl = Me
        ctrl.ApplyStyleSheetSkin(Me)
        ctrl.ID = "generate"
        ctrl.Text = "Save"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "")
        attr.SetAttribute("class", "NewButton")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlBtnPatRecord() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        BtnPatRecord = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "BtnPatRecord"
        ctrl.Value = "Medical Record"
        attr.SetAttribute("title", "View medical record")
        attr.SetAttribute("style", "float:left;margin-right:2px;margin-bottom:7px;font-weight:normal;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnPrevRemarks() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnPrevRemarks = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "btnPrevRemarks"
        ctrl.Value = "Previous Remarks"
        attr.SetAttribute("style", "float:left;margin-right:2px;margin-bottom:7px;font-weight:normal;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnReConsult() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnReConsult = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "btnReConsult"
        ctrl.Value = "Reconsult"
        attr.SetAttribute("title", "Mark for reconsultation")
        attr.SetAttribute("style", "float:left;margin-right:2px;margin-bottom:7px;font-weight:normal;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnDonor() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnDonor = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "btnDonor"
        ctrl.Value = "Donor"
        attr.SetAttribute("title", "Mark as donor")
        attr.SetAttribute("style", "float:left;margin-right:2px;margin-bottom:7px;font-weight:normal;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlbtnHideConsult() As HtmlInputButton
        Dim ctrl As New HtmlInputButton()
        btnHideConsult = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("type", "button")
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "btnHideConsult"
        ctrl.Value = "Save"
        attr.SetAttribute("style", "float:right;font-weight:normal;margin-right: 60px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivAlergy() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivAlergy = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivAlergy"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "Alergy LGBorder")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivReferrence() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivReferrence = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivReferrence"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "Reference LGBorder")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivClinicalProblem() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divClinicalProblem = ctrl
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub")
        ctrl.ID = "divClinicalProblem"
        attr.SetAttribute("style", "overflow: hidden; text-overflow: ellipsis; white-space: nowrap; width: 100%;")
        attr.SetAttribute("title", "Click here to Expand")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivCPhead() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divCPhead = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "PSub LGBorder")
        ctrl.ID = "divCPhead"
        ctrl.Visible = False
        attr.SetAttribute("style", "margin-top:2px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <b><u>Clinical Problem</u></b>" & vbCrLf & "                             "))
        parser.AddParsedSubObject(__BuildControldivClinicalProblem())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivLastAdmission() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divLastAdmission = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divLastAdmission"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "LGBorder")
        attr.SetAttribute("style", "margin-top: 8px;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivLbRslists() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divLbRslists = ctrl
        ctrl.ID = "divLbRslists"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl("                                " & vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivLbRsltDetails() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divLbRsltDetails = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divLbRsltDetails"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "")
        attr.SetAttribute("class", "LGBorder")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1104, 306, True))
        parser.AddParsedSubObject(__BuildControldivLbRslists())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivLbRsltHead() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivLbRsltHead = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "DivLbRsltHead"
        ctrl.Visible = False
        attr.SetAttribute("style", "margin-top: 7px; width: 62px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <b>Lab Result</b>" & vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivVHeading() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divVHeading = ctrl
        ctrl.ID = "divVHeading"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                <strong>Vital Signs</strong>                                " & vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivVtlslists() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divVtlslists = ctrl
        ctrl.ID = "divVtlslists"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("style", "color:Black;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControldivVtlsDetails() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        divVtlsDetails = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "divVtlsDetails"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "LGBorder")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControldivVHeading())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div class=""Clear"">" & vbCrLf & "                            </div>" & vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControldivVtlslists())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivVtlSgnHead() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivVtlSgnHead = ctrl
        ctrl.TemplateControl = Me
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "NewButton")
        ctrl.ID = "DivVtlSgnHead"
        ctrl.Visible = False
        attr.SetAttribute("style", "margin-top: 7px; width: 62px; float: left; margin-left: 5px")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <b>Vital Signs</b>" & vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlDivExtReference() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("div")
        DivExtReference = ctrl
        ctrl.TemplateControl = Me
        ctrl.ID = "DivExtReference"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "LGBorder")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControl__control3(__ctrl As Control)
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlimgPhoto())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1410, 627, True))
        parser.AddParsedSubObject(__BuildControlbtnTeleConsult())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                             <div style=""clear:both;""></div>                           " & vbCrLf & "                            <div>" & vbCrLf & "                                 "))
        parser.AddParsedSubObject(__BuildControlbtnContagious())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 "))
        parser.AddParsedSubObject(__BuildControlbtnVulnerble())
        parser.AddParsedSubObject(New LiteralControl("                                                        " & vbCrLf & "                                 "))
        parser.AddParsedSubObject(__BuildControlbtnEmergency())
        parser.AddParsedSubObject(New LiteralControl("                            " & vbCrLf & "                                 "))
        parser.AddParsedSubObject(__BuildControlimgMLC())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 "))
        parser.AddParsedSubObject(__BuildControlimgVIP())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                 "))
        parser.AddParsedSubObject(__BuildControlimgVVIP())
        parser.AddParsedSubObject(New LiteralControl("                          " & vbCrLf & "                            </div>" & vbCrLf & "                             "))
        parser.AddParsedSubObject(__BuildControllblDonor())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2037, 694, True))
        parser.AddParsedSubObject(__BuildControllblInvitationStatus())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                         <input type=""button"" value=""Start Consultation"" style=""width:100%;"" id=""btnStartTeleConsult"" class=""NewButton"">                        " & vbCrLf & "                         "))
        parser.AddParsedSubObject(__BuildControlhdnMeetingId())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                         "))
        parser.AddParsedSubObject(__BuildControlhdnRevS())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(2731, 1222, True))
        parser.AddParsedSubObject(__BuildControltxtInvData())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            <div style=""margin-top:10px;width:100%;text-align: center;"">" & vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlhdnPatMobile())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlhdnPatEmail())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(3953, 542, True))
        parser.AddParsedSubObject(__BuildControllblPatientId())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div id=""DivPatDisesList"" class=""LGShadow LGBorder"" style=""position:absolute;width: 500px; display: none;z-index:150"">" & vbCrLf & "                        </div>" & vbCrLf & vbCrLf & "                        <!-- Name <br>-->" & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblPatientName())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & vbCrLf & "                        <!--Gender/ Age <br>-->" & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblPatientAge())
        parser.AddParsedSubObject(New LiteralControl("                        " & vbCrLf & "                        " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControldivOccupationHead())
        parser.AddParsedSubObject(New LiteralControl("  " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblPatientOccupation())
        parser.AddParsedSubObject(New LiteralControl("  " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControldivSpouseOccupationHead())
        parser.AddParsedSubObject(New LiteralControl(" " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblSpouseOccupation())
        parser.AddParsedSubObject(New LiteralControl("  " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblPatientContact())
        parser.AddParsedSubObject(New LiteralControl("                                                               " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblPatientAddress())
        parser.AddParsedSubObject(New LiteralControl("    " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblDistrict())
        parser.AddParsedSubObject(New LiteralControl("                                          " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblNationalityID())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlLblDocName())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblpatientInsurance())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div class=""PSub"" id=""lblpatientInsuranceInfo""></div>  " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControllblInsuranceSchemeStat())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControldivIndROP())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                                 " & vbCrLf & "                        <div id=""divPatremarks"" style=""display: none; width: 100%; box-sizing:border-box;"">" & vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControldivRemarklists())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        </div>" & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlDivRemarks())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        <div class=""Clear""></div> " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlbtnRefreshAllergy())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlbtnRefreshPatientInfo())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlbtnRefreshClinicalProblem())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlbtnRefershLabResults())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlbtnloadreviewdt())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlbtnConsultdialogclose())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhdnMlcFlag())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhdnNeedMArkMLC())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhdnDocwisePatRemarks())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhdnRemarkStatus())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhdnHiddenConsult())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhdnreviewdt())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlhidNewflag())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4495, 386, True))
        parser.AddParsedSubObject(__BuildControlchkRevon())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                        <label for=""chkRevon"" class=""ShowFavorite"" style=""cursor: pointer;""> Review On</label>                          " & vbCrLf & "                                        "))
        parser.AddParsedSubObject(__BuildControltxtReviewDate())
        parser.AddParsedSubObject(__BuildControlbtnappointment())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                                    </td>" & vbCrLf & "                                    <td>" & vbCrLf & "                                        "))
        parser.AddParsedSubObject(__BuildControlgenerate())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(4881, 324, True))
        parser.AddParsedSubObject(__BuildControlBtnPatRecord())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlbtnPrevRemarks())
        parser.AddParsedSubObject(New LiteralControl("                        " & vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlbtnReConsult())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                            "))
        parser.AddParsedSubObject(__BuildControlbtnDonor())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5205, 473, True))
        parser.AddParsedSubObject(__BuildControlbtnHideConsult())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(5678, 1080, True))
        parser.AddParsedSubObject(__BuildControlDivAlergy())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlDivReferrence())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(6758, 324, True))
        parser.AddParsedSubObject(__BuildControldivCPhead())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControldivLastAdmission())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                        <iframe id=""divReferenceRequest"" class=""LGBorder LGShadow"" style=""display: none""></iframe>" & vbCrLf & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControldivLbRsltDetails())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlDivLbRsltHead())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControldivVtlsDetails())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlDivVtlSgnHead())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                        "))
        parser.AddParsedSubObject(__BuildControlDivExtReference())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "                    "))
    End Sub

    <DebuggerNonUserCode()>
    Private Function __BuildControlUpdPanelAllergy() As UpdatePanel
        Dim ctrl As New UpdatePanel()
        UpdPanelAllergy = ctrl
        ctrl.ContentTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control3))
        ctrl.ID = "UpdPanelAllergy"
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblVisitDate() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblVisitDate = ctrl
        ctrl.ID = "lblVisitDate"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblTitleDonor() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblTitleDonor = ctrl
        ctrl.ID = "lblTitleDonor"
        ctrl.Visible = False
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "blueOvalBox")
        attr.SetAttribute("style", "padding: 3px;")
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                Donor" & vbCrLf & "            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblid() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblid = ctrl
        ctrl.ID = "lblid"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "BlueRoundBox")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblname() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblname = ctrl
        ctrl.ID = "lblname"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "RedRoundBox")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControllblAge() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        lblAge = ctrl
        ctrl.ID = "lblAge"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlLblDoc() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("label")
        LblDoc = ctrl
        ctrl.ID = "LblDoc"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControliFrameGraphPage1() As HtmlGenericControl
        Dim ctrl As New HtmlGenericControl("iframe")
        iFrameGraphPage1 = ctrl
        ctrl.ID = "iFrameGraphPage1"
        Dim attr As IAttributeAccessor = ctrl
        attr.SetAttribute("class", "frame")
        attr.SetAttribute("style", "display: none;" & vbCrLf & "            width: 99%; min-width: 99%; min-height: 80%;")
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Function __BuildControlOpConsult() As HtmlForm
        Dim ctrl As New HtmlForm()
        OpConsult = ctrl
        ctrl.ID = "OpConsult"
        Dim parser As IParserAccessor = ctrl
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        parser.AddParsedSubObject(__BuildControlScriptManager1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
        parser.AddParsedSubObject(__BuildControlalert1())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7082, 442, True))
        parser.AddParsedSubObject(__BuildControlmenuContainer())
        parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(7524, 2132, True))
        parser.AddParsedSubObject(__BuildControldivconfirmation())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        parser.AddParsedSubObject(__BuildControlupdateProgress1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <div id=""DivPatientInfo"" style=""margin-top: 32px;"">" & vbCrLf & "                "))
        parser.AddParsedSubObject(__BuildControlUpdPanelAllergy())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            </div>" & vbCrLf & "            <div id=""divVisitInfo"" title=""Visit Date"">" & vbCrLf & "            <label id=""lblVDCaption"" style=""display:none"">" & vbCrLf & "                Visit Date</label>" & vbCrLf & "            "))
        parser.AddParsedSubObject(__BuildControllblVisitDate())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>   " & vbCrLf & "           </div>" & vbCrLf & "     </div>" & vbCrLf & vbCrLf & "        <div id=""divPantientInfoTop"" style=""position: absolute; top: 6px; right: 12%; z-index: 30; font-size: 14px; display: block;text-align: right;"">" & vbCrLf & "            &nbsp;  &nbsp;   " & vbCrLf & "            "))
        parser.AddParsedSubObject(__BuildControllblTitleDonor())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            &nbsp;" & vbCrLf & "            "))
        parser.AddParsedSubObject(__BuildControllblid())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            &nbsp;" & vbCrLf & "        "))
        parser.AddParsedSubObject(__BuildControllblname())
        parser.AddParsedSubObject(New LiteralControl("            " & vbCrLf & "                   " & vbCrLf & "        "))
        parser.AddParsedSubObject(__BuildControllblAge())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
        parser.AddParsedSubObject(__BuildControlLblDoc())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>  " & vbCrLf & "        <div id=""CallingPage"" style=""display: none"">" & vbCrLf & "        "))
        parser.AddParsedSubObject(__BuildControliFrameGraphPage1())
        parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>                        " & vbCrLf & "    "))
        Return ctrl
    End Function

    <DebuggerNonUserCode()>
    Private Sub __BuildControlTree(__ctrl As emr_opconsult_aspx)
        Me.InitializeCulture()
        Dim form As HtmlForm = __BuildControlOpConsult()
        Dim parser As IParserAccessor = __ctrl
        parser.AddParsedSubObject(form)
        __ctrl.SetRenderMethodDelegate(New RenderMethod(AddressOf __Render__control1))
    End Sub

    Private Sub __Render__control1(__w As HtmlTextWriter, parameterContainer As Control)
        Me.WriteUTF8ResourceString(__w, 9656, 2026, False)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        __w.Write("' + '&VsdDate=' + '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitDate")))
        __w.Write("' + '&From=IP&Pt_no=' + '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_no")))
        Me.WriteUTF8ResourceString(__w, 11682, 544, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        __w.Write("' + '&VisitNo=' + '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
        Me.WriteUTF8ResourceString(__w, 12226, 2712, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("Pt_No")))
        __w.Write("';" & vbCrLf & "                var docode = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        Me.WriteUTF8ResourceString(__w, 14938, 8671, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        Me.WriteUTF8ResourceString(__w, 23609, 1001, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        __w.Write("';" & vbCrLf & "                var docode = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        Me.WriteUTF8ResourceString(__w, 24610, 3622, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        Me.WriteUTF8ResourceString(__w, 28232, 1384, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("docode")))
        Me.WriteUTF8ResourceString(__w, 29616, 1246, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        __w.Write("' + '&VisitNo=' + '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
        __w.Write("' + '&DoCode=' + '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        __w.Write("' + '&VisitDate=' + '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitDate")))
        Me.WriteUTF8ResourceString(__w, 30862, 13207, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitDate")))
        Me.WriteUTF8ResourceString(__w, 44069, 9429, True)
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        __w.Write("', '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
        __w.Write("', '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        __w.Write("', '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitDate")))
        __w.Write("');" & vbCrLf & "            });" & vbCrLf & "            $(""body"").on(""click"", ""#btnStartTeleConsult"", """", function () {" & vbCrLf & vbCrLf & "                var paramData = {};" & vbCrLf & "                paramData.HoCode = '")
        __w.Write(Session("HoCode"))
        __w.Write("';" & vbCrLf & "                paramData.ptNo = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        __w.Write("';" & vbCrLf & "                paramData.ptName = $(""#lblPatientName"").text();" & vbCrLf & "                paramData.DoCode = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        __w.Write("';" & vbCrLf & "                paramData.VisitNo = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
        Me.WriteUTF8ResourceString(__w, 53498, 2202, True)
        __w.Write(Session("HoCode"))
        __w.Write("';" & vbCrLf & "                paramData.ptNo = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("pt_no")))
        __w.Write("';" & vbCrLf & "                paramData.ptName = $(""#lblPatientName"").text();" & vbCrLf & "                paramData.DoCode = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("DoCode")))
        __w.Write("';" & vbCrLf & "                paramData.VisitNo = '")
        __w.Write(HttpUtility.JavaScriptStringEncode(Request("VisitNo")))
        Me.WriteUTF8ResourceString(__w, 55700, 4538, True)
        parameterContainer.Controls(0).RenderControl(__w)
        __w.Write(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf)
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub FrameworkInitialize()
        MyBase.FrameworkInitialize()
        Me.SetStringResourcePointer(__stringResource, 0)
        __BuildControlTree(Me)
        Me.AddWrappedFileDependencies(__fileDependencies)
        Me.Request.ValidateInput()
    End Sub

    <DebuggerNonUserCode()>
    Public Overrides Function GetTypeHashCode() As Integer
        Return -448501442
    End Function

    <DebuggerNonUserCode()>
    Public Overrides Sub ProcessRequest(context As HttpContext)
        MyBase.ProcessRequest(context)
    End Sub
End Class
End Namespace
