' Declares the page's server controls as protected fields so the rest of the class can read and
' change them. ASP.NET assigns each field while it builds the control tree, matching the field
' name to the ID of a runat=server control in the page markup. A field with no matching control
' stays Nothing. Every field is WithEvents, so handlers can attach with Handles clauses, and those
' handlers are rewired whenever the field is assigned.
Imports System.Web.UI

Partial Public Class EMR_OPConsult
    Inherits Page 'System.Web.UI.Page

    ''' <summary>
    ''' UpdatePanel and UpdateProgress need exactly one ScriptManager on the page for partial
    ''' postbacks, so removing this control makes UpdPanelAllergy and updateProgress1 fail at
    ''' runtime.
    ''' </summary>
    Protected WithEvents ScriptManager1 As Global.System.Web.UI.ScriptManager
    ''' <summary>
    ''' The type name comes from the user control's path, compiled into the ASP namespace, so moving
    ''' or renaming that control changes this type and the declaration must change with it.
    ''' </summary>
    Protected WithEvents alert1 As Global.ASP.uicomponents_alerts_ascx
    Protected WithEvents menuContainer As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divconfirmation As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Its template is shown only while an asynchronous postback started by an UpdatePanel is in
    ''' progress.
    ''' </summary>
    Protected WithEvents updateProgress1 As Global.System.Web.UI.UpdateProgress
    ''' <summary>
    ''' Setting Visible to False on these images removes them from the output entirely, so client
    ''' script can then find no element for them.
    ''' </summary>
    Protected WithEvents imgPhoto As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents btnTeleConsult As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents btnContagious As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents btnVulnerble As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents btnEmergency As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgMLC As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgVIP As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgVVIP As Global.System.Web.UI.HtmlControls.HtmlImage
    ''' <summary>
    ''' Generic controls render as plain HTML elements, and server code fills them through InnerText
    ''' or InnerHtml; InnerText encodes markup characters and InnerHtml does not.
    ''' </summary>
    Protected WithEvents lblDonor As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblInvitationStatus As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Hidden inputs carry their Value back with each posted form, so server code and client script
    ''' share state through them across postbacks.
    ''' </summary>
    Protected WithEvents hdnMeetingId As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnRevS As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' A text area's Value is restored from the posted form on each postback.
    ''' </summary>
    Protected WithEvents txtInvData As Global.System.Web.UI.HtmlControls.HtmlTextArea
    Protected WithEvents hdnPatMobile As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnPatEmail As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents lblPatientId As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientAge As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divOccupationHead As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientOccupation As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divSpouseOccupationHead As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblSpouseOccupation As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientContact As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblPatientAddress As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblDistrict As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblNationalityID As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents LblDocName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblpatientInsurance As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblInsurSchemeName As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents imgInsStat As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents imgSchStat As Global.System.Web.UI.HtmlControls.HtmlImage
    Protected WithEvents lblInsuranceSchemeStat As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divIndROP As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divRemarklists As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents txtRemarks As Global.System.Web.UI.HtmlControls.HtmlTextArea
    ''' <summary>
    ''' SelectedValue is empty when no item is selected, so code reading it must handle the empty
    ''' case.
    ''' </summary>
    Protected WithEvents rdbremarks As Global.System.Web.UI.WebControls.RadioButtonList
    ''' <summary>
    ''' A server-side input button raises ServerClick on postback, and only a handler attached to
    ''' that event runs.
    ''' </summary>
    Protected WithEvents btnSaveRemarks As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents DivRemarks As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents btnRefreshAllergy As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnRefreshPatientInfo As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnRefreshClinicalProblem As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnRefershLabResults As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnloadreviewdt As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnConsultdialogclose As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents hdnMlcFlag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnNeedMArkMLC As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnDocwisePatRemarks As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnRemarkStatus As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' The value read here on postback is whatever the browser submitted, not necessarily what the
    ''' server last wrote.
    ''' </summary>
    Protected WithEvents hdnHiddenConsult As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hdnreviewdt As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    Protected WithEvents hidNewflag As Global.System.Web.UI.HtmlControls.HtmlInputHidden
    ''' <summary>
    ''' Browsers post nothing for an unchecked box, so Checked becomes False on postback unless the
    ''' box was ticked.
    ''' </summary>
    Protected WithEvents chkRevon As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox
    Protected WithEvents txtReviewDate As Global.System.Web.UI.HtmlControls.HtmlInputText
    ''' <summary>
    ''' An image input raises ServerClick with the click coordinates in ImageClickEventArgs.
    ''' </summary>
    Protected WithEvents btnappointment As Global.System.Web.UI.HtmlControls.HtmlInputImage
    ''' <summary>
    ''' This is the only WebControls.Button among these fields; it raises Click, not ServerClick, on
    ''' postback.
    ''' </summary>
    Protected WithEvents generate As Global.System.Web.UI.WebControls.Button
    Protected WithEvents BtnPatRecord As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnPrevRemarks As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnReConsult As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnDonor As Global.System.Web.UI.HtmlControls.HtmlInputButton
    Protected WithEvents btnHideConsult As Global.System.Web.UI.HtmlControls.HtmlInputButton
    ''' <summary>
    ''' Content written into these containers during an asynchronous postback reaches the browser
    ''' only if the container sits inside an UpdatePanel that refreshes.
    ''' </summary>
    Protected WithEvents DivAlergy As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivReferrence As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divClinicalProblem As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divCPhead As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLastAdmission As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbRslists As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divLbRsltDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivLbRsltHead As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divVHeading As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divVtlslists As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents divVtlsDetails As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivVtlSgnHead As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents DivExtReference As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' On an asynchronous postback only this panel's content is re-rendered, and controls outside
    ''' it keep their earlier markup.
    ''' </summary>
    Protected WithEvents UpdPanelAllergy As Global.System.Web.UI.UpdatePanel
    Protected WithEvents lblVisitDate As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblTitleDonor As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblid As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblname As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents lblAge As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    Protected WithEvents LblDoc As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' Declared as a generic control, so server code changes the frame's source through its
    ''' Attributes collection rather than through a typed property.
    ''' </summary>
    Protected WithEvents iFrameGraphPage1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl
    ''' <summary>
    ''' A page may hold only one server-side form, and each server input above must sit inside it to
    ''' post back.
    ''' </summary>
    Protected WithEvents OpConsult As Global.System.Web.UI.HtmlControls.HtmlForm

    ''' <summary>
    ''' Control fields are still Nothing when the constructor runs, so code that touches controls
    ''' belongs in Init, Load or later events.
    ''' </summary>
    Public Sub New()
    End Sub

End Class
