' Builds the HTML for the doctor's consultation side menu from the current user's menu rows and
' puts it into menuContainer. LoadDoctorsMenu reads the patient's sex first, then walks the menu
' rows in order. Consecutive rows with the same MenuGroupId go into one accordion section, and
' each row's MenuUrl becomes a data-url carrying the patient, visit and doctor values from the
' request. It returns True when the markup is set and False after logging any exception.
Imports System.IO
Imports System.IO.File
Imports System.Data.SqlClient
Imports System.Web.UI
Imports System.Text
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports Infragistics.Web.UI.EditorControls
Imports Infragistics.Web.UI.GridControls
Imports System.Web.UI.WebControls.WebControl
Imports Infragistics.Web.UI.NavigationControls
Imports Cylaza.Mediware.CAS.Domain
Imports System.Configuration.ConfigurationManager
Imports Infragistics.Web.UI
Imports Infragistics.Web.UI.Framework.Data
Imports Telerik.Web.UI
Imports Cylaza
Imports System.Linq
Imports System.Data

Partial Class EMR_OPConsult
    Inherits System.Web.UI.Page

    Private Function LoadDoctorsMenu() As Boolean

        Dim menuDetails As New Cylaza.Mediware.CAS.Domain.MenuBLL
        Dim menudt As New DataTable
        Dim cgBAL As New Cylaza.Mediware.CAS.Domain.MandatoryPageParameterSettingBLL

        Dim sb As New StringBuilder
        Dim objBLL As New Cylaza.Mediware.CAS.Domain.PatientBLL

        Dim nonmenuItem1 As String = ""

        Dim IsFemale As Boolean = False

        Dim genfn As GenFunction

        Try

            ' IsFemale becomes True only when ptc_sex is exactly "F". A missing table or row, or a
            ' null sex leaves it False, which hides the antenatal page.
            Dim dtPatient As DataTable = objBLL.GetPatientById(Request("pt_no").ToString.Trim, "", "", "", "")
            If Not dtPatient Is Nothing AndAlso dtPatient.Rows.Count > 0 Then
                If Not IsDBNull(dtPatient.Rows(0).Item("ptc_sex")) Then
                    If dtPatient.Rows(0).Item("ptc_sex") = "F" Then IsFemale = True
                End If
            End If

            ' Rows come for the session's HoCode, UserCode and UserName, and they must arrive
            ' ordered by group. Grouping compares each row only with the previous row's
            ' MenuGroupId, so a group that reappears later gets a second section.
            menudt = menuDetails.GetUserMenuData(Session.Item("HoCode"), Session.Item("UserCode"), Session.Item("UserName"), "WE", "E", "")

            Dim dr As DataRow
            ' grpId starts at 0, so the first row with a positive group id opens a section and no
            ' closing tags are written before it.
            Dim grpId As Integer
            For Each dr In menudt.Select

                '------------to remove antenatal
                If IsDBNull(dr.Item("CMENU_UNIQUEID")) OrElse (Not dr.Item("CMENU_UNIQUEID") = "ANTENATAL") OrElse IsFemale = True Then

                    ' The observation row is dropped unless the request carries Observation=Y.
                    If Not Request("Observation") = "Y" Then
                        If Not IsDBNull(dr.Item("CMENU_UNIQUEID")) Then
                            If dr.Item("CMENU_UNIQUEID") = "OBSER" Then
                                Continue For
                            End If
                        End If
                    End If

                    ' On a change of group the open article and div are closed, but only if a
                    ' group was opened before. The radio inputs all share the name 'accordion', so
                    ' only one group can be checked at a time.
                    If grpId <> dr.Item("MenuGroupId") Then
                        If grpId > 0 Then
                            sb.AppendLine("</article>")
                            sb.AppendLine("</div>")
                        End If
                        sb.AppendLine("<div class='divMenuGroup'>")
                        sb.AppendLine("<input id='ac-" & dr.Item("MenuGroupId") & "' name='accordion' type='radio' />")
                        sb.AppendLine("<label class='GroupTitle' for='ac-" & dr.Item("MenuGroupId") & "'>" & dr.Item("MenuGroup") & "</label>")
                        sb.AppendLine("<article class='ac-medium'>")
                    End If


                    nonmenuItem1 = dr.Item("MenuUrl") & ""
                    ' A URL that already has a query string gets its patient parameters joined
                    ' with "&", and any other URL gets them with "?". For example, "Notes.aspx"
                    ' with pt_no 123 becomes "Notes.aspx?Pt_No=123&PtNo=123&VisitNo=...".
                    If nonmenuItem1.IndexOf("?") > -1 Then
                        ' The test is > 0, so "exturl" at the very start of the URL does not
                        ' count. The placeholder replacements are case-sensitive, so "@PT_NO"
                        ' would stay as written.
                        If nonmenuItem1.ToLower.IndexOf("exturl") > 0 Then
                            nonmenuItem1 = nonmenuItem1.Replace("@visitdate", Request("VisitDate"))
                            nonmenuItem1 = nonmenuItem1.Replace("@pt_no", Request("pt_no"))
                            nonmenuItem1 = nonmenuItem1.Replace("@docode", Request("DoCode"))
                            nonmenuItem1 = nonmenuItem1.Replace("@visitno", Request("VisitNo"))
                            nonmenuItem1 = nonmenuItem1.Replace("@usercode", Session.Item("UserCode"))
                            nonmenuItem1 = nonmenuItem1.Replace("@username", Session.Item("UserName"))
                            nonmenuItem1 = nonmenuItem1.Replace("@HoCode", Session.Item("HoCode"))

                        End If
                        nonmenuItem1 = nonmenuItem1 & "&Pt_No=" & Request("pt_no")
                        nonmenuItem1 = nonmenuItem1 & "&PtNo=" & Request("pt_no")
                    Else
                        nonmenuItem1 = nonmenuItem1 & "?Pt_No=" & Request("pt_no")
                        nonmenuItem1 = nonmenuItem1 & "&PtNo=" & Request("pt_no")
                    End If

                    ' These parameters are added to every URL whatever its form. The request
                    ' values are appended without URL encoding.
                    nonmenuItem1 = nonmenuItem1 & "&VisitNo=" & Request("VisitNo")
                    nonmenuItem1 = nonmenuItem1 & "&DoCode=" & Request("DoCode")
                    nonmenuItem1 = nonmenuItem1 & "&VisitDate=" & Request("VisitDate")
                    nonmenuItem1 = nonmenuItem1 & "&OPIP=OP"
                    nonmenuItem1 = nonmenuItem1 & "&Cmodule=WE"
                    nonmenuItem1 = nonmenuItem1 & "&cvslno=" & Request("CvSlNo")
                    nonmenuItem1 = nonmenuItem1 & "&MenuId=" & dr.Item("MenuId")
                    ' MenuName is the only appended value that is URL-encoded.
                    nonmenuItem1 = nonmenuItem1 & "&MenuName=" & Server.UrlEncode(dr.Item("MenuName") & "")

                    ' The whole URL is HTML-encoded into data-url. The same exturl test adds the
                    ' ExtUrl class, so the markup and the placeholder substitution above always
                    ' agree.
                    sb.AppendLine("<div id='" & dr.Item("MenuId") & "' data-url='" & Server.HtmlEncode(nonmenuItem1) & "' class='SMenu " & IIf(nonmenuItem1.ToLower.IndexOf("exturl") > 0, "ExtUrl", "") & "'>" & dr.Item("MenuName") & "</div>")
                    grpId = dr.Item("MenuGroupId")

                End If

            Next
            ' Closes the last section opened in the loop.
            If grpId > 0 Then
                sb.AppendLine("</article>")
                sb.AppendLine("</div>")
            End If

            ' The no-rights message appears only when the query returned no rows at all, not when
            ' filtering removed every row.
            If menudt.Rows.Count > 0 Then
                menuContainer.InnerHtml = sb.ToString

            Else
                menuContainer.InnerHtml = "<div style='margin-top:10px;padding-left:10px;font-size:12px;'>There is no menu available for you. You have no rights !</div>"

            End If

            Return True

        Catch ex As Exception
            genfn = New GenFunction
            ' The log entry records the method name, the exception message and the raw request
            ' URL.
            genfn.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & System.Web.HttpContext.Current.Request.RawUrl, ex, "", "")
            Return False

        End Try
    End Function
End Class
