''' <summary>Jobs 8 to 12: the refresh buttons, patient remarks, review date, donor marking and re-consult, each through a postback of the opened page.</summary>
Public Class PostBackTests

    <Fact>
    Public Sub RefreshButtonsShowWhatChangedSinceThePageOpened()
        Dim site As New Site
        ' The panic-limit table is reduced to one row of defaults, so the vitals shown do not
        ' depend on rows left by other tests.
        Site.Exec("DELETE FROM vital_panic_limits; INSERT INTO vital_panic_limits DEFAULT VALUES")
        ' Both right-panel sections are switched on for the doctor. Only the test and vital chosen
        ' on the next line are listed.
        Site.Exec("INSERT INTO doctor_settings (do_code, showlabresultsinrightpanel, showvitalsinrightpanel) VALUES (@p0, 'Y', 'Y')", site.DoCode)
        Site.Exec("INSERT INTO doctor_labtest VALUES (@p0, 'HB'); INSERT INTO doctor_vital VALUES (@p0, 'OPN_PULSE')", site.DoCode)
        site.Open()
        ' Before any allergy exists, the allergy section is not rendered at all.
        Assert.Null(site.Element("DivAlergy"))
        Assert.Contains("No results found.", site.Text("divLbRslists"))

        ' Rows are added after the page has opened, so only the refresh postback can bring them
        ' in. The allergy name is shown capitalised, with a count.
        Site.Exec("INSERT INTO allergy (pt_no, kind, genericname) VALUES (@p0, 'D', 'penicillin')", site.PtNo)
        Site.Exec("UPDATE patient SET ptc_mobile = '5550199' WHERE pt_no = @p0", site.PtNo)
        site.PostBack("btnRefreshAllergy")
        Assert.Contains("Allergies ( 1 Nos. ) 1. Penicillin", site.Text("DivAlergy"))
        Assert.Equal("Contacts : 5550199", site.Text("lblPatientContact"))

        ' Occupation is stored lowercase and shown capitalised.
        Site.Exec("UPDATE patient SET occupation = 'nurse' WHERE pt_no = @p0", site.PtNo)
        site.PostBack("btnRefreshPatientInfo")
        Assert.Equal("Nurse", site.Text("lblPatientOccupation"))

        Site.Exec("INSERT INTO clinical_problem (pt_no, cpc_clproblem) VALUES (@p0, 'Asthma')", site.PtNo)
        site.PostBack("btnRefreshClinicalProblem")
        Assert.Equal("Asthma", site.Text("divClinicalProblem"))

        ' Haemoglobin 9 lies below its 12 to 16 range. One refresh postback redraws both the lab
        ' panel and the vitals panel.
        Site.Exec("INSERT INTO lab_result (pt_no, test_code, bmd_date, pdc_print, tsn_result, tsn_from_norm, tsn_to_norm) VALUES (@p0, 'HB', now(), 'Haemoglobin', 9, 12, 16)", site.PtNo)
        Site.Exec("INSERT INTO vital_sign (pt_no, ent_date, pulse) VALUES (@p0, now(), 88)", site.PtNo)
        site.PostBack("btnRefershLabResults")
        Assert.Contains("Haemoglobin 9", site.Text("divLbRslists"))
        Assert.Contains("Pulse 88 /min", site.Text("divVtlslists"))
    End Sub

    <Fact>
    Public Sub DoctorwiseRemarksWarnWhenEmptyThenAreAddedAndUpdated()
        ' With "Y", remarks go to doctor_remarks. The "N" site in the next test keeps them on the
        ' patient instead.
        Dim site As New Site("Y")
        site.Open()
        ' PostBack takes the button, then pairs of field name and value. An empty remark only
        ' raises the warning and writes no row.
        site.PostBack("btnSaveRemarks", "txtRemarks", "", "rdbremarks", "M")
        Assert.Contains("ShowRemarksWarning('Warning','Please enter remarks !.')", site.Html)
        Assert.Equal(0L, CLng(Site.Value("SELECT count(*) FROM doctor_remarks WHERE pt_no = @p0", site.PtNo)))

        ' Surrounding spaces are trimmed. The view status comes from rdbremarks and the department
        ' is GEN.
        site.PostBack("btnSaveRemarks", "txtRemarks", " Check BP ", "rdbremarks", "M")
        Assert.Equal("Check BP|M|GEN", CStr(Site.Value("SELECT drc_remarks || '|' || drc_viewstatus || '|' || dept_code FROM doctor_remarks WHERE pt_no = @p0 AND do_code = @p1", site.PtNo, site.DoCode)))
        Assert.DoesNotContain("ShowRemarksWarning('Warning'", site.Html)

        ' Reopening reloads the saved text and ticks the saved view status.
        site.Open()
        Assert.Equal("Check BP", site.Text("txtRemarks"))
        Assert.Contains("value=""M"" checked=""checked""", site.Element("rdbremarks"))
        site.PostBack("btnSaveRemarks", "txtRemarks", "Check sugar", "rdbremarks", "D")
        ' string_agg over every remark for the patient finds one entry, so a second save updates
        ' the doctor's row rather than adding one.
        Assert.Equal("Check sugar|D", CStr(Site.Value("SELECT string_agg(drc_remarks || '|' || drc_viewstatus, ',') FROM doctor_remarks WHERE pt_no = @p0", site.PtNo)))
    End Sub

    <Fact>
    Public Sub AlertRemarksAreSavedWhenTheHospitalKeepsNoDoctorwiseRemarks()
        Dim site As New Site("N")
        site.Open()
        ' The alert remark is stored as typed and shown title-cased when the page is reopened.
        site.PostBack("btnSaveRemarks", "txtRemarks", "allergic to latex", "rdbremarks", "A")
        Assert.Equal("allergic to latex", CStr(Site.Value("SELECT ptalertremarks FROM patient WHERE pt_no = @p0", site.PtNo)))
        Assert.Equal(0L, CLng(Site.Value("SELECT count(*) FROM doctor_remarks WHERE pt_no = @p0", site.PtNo)))
        site.Open()
        Assert.Equal("Allergic To Latex", site.Text("txtRemarks"))
    End Sub

    <Fact>
    Public Sub ReviewDateIsSavedAndReloaded()
        Dim site As New Site
        site.Open()
        ' The date is read as dd/MM/yyyy, so 20/01/2027 is saved as 20 January 2027 for this visit
        ' and doctor.
        site.PostBack("generate", "txtReviewDate", "20/01/2027")
        Assert.Contains("ShowError('Info','Data Saved');", site.Html)
        Assert.Equal(New Date(2027, 1, 20), CDate(Site.Value("SELECT review_date FROM op_consult WHERE visit_no = @p0 AND do_code = @p1", site.VisitNo, site.DoCode)))

        Site.Exec("UPDATE op_consult SET review_date = '2027-02-03' WHERE visit_no = @p0", site.VisitNo)
        ' Loading posts an empty box and fills it from the stored date, formatted dd/MM/yyyy.
        site.PostBack("btnloadreviewdt", "txtReviewDate", "")
        Assert.Contains("value=""03/02/2027""", site.Element("txtReviewDate"))
    End Sub

    <Fact>
    Public Sub ReviewDateIsNotSavedWhenMissingOrUnreadable()
        Dim site As New Site
        ' Because the doctor's setting makes the review date mandatory, chkRevon starts checked.
        Site.Exec("INSERT INTO doctor_settings (do_code, reviewonmandatory) VALUES (@p0, true)", site.DoCode)
        site.Open()
        Assert.Contains("checked", site.Element("chkRevon"))
        site.PostBack("generate", "txtReviewDate", "")
        Assert.Contains("ShowError('Warning','Enter Review on');", site.Html)
        ' 31/02/2027 is not a real date. No row is written at all, which shows the empty post
        ' before it saved nothing either.
        site.PostBack("generate", "txtReviewDate", "31/02/2027")
        Assert.DoesNotContain("Data Saved", site.Html)
        Assert.Equal(0L, CLng(Site.Value("SELECT count(*) FROM op_consult WHERE visit_no = @p0", site.VisitNo)))
    End Sub

    <Fact>
    Public Sub ClosingTheConsultationChecksTheReviewDate()
        Dim site As New Site
        Site.Exec("INSERT INTO doctor_settings (do_code, reviewonmandatory) VALUES (@p0, true)", site.DoCode)
        site.Open()
        ' While the review date is mandatory and empty, the consult dialog stays open.
        site.PostBack("btnConsultdialogclose", "txtReviewDate", "")
        Assert.Contains("ShowError('Warning','Enter Review Date');", site.Html)
        Assert.DoesNotContain("dialog('close')", site.Html)

        ' A typed but unsaved date still blocks closing, here with chkRevon posted as Nothing.
        site.PostBack("btnConsultdialogclose", "txtReviewDate", "20/01/2027", "chkRevon", Nothing)
        Assert.Contains("ShowError('Warning','Save Review Date');", site.Html)
        Assert.DoesNotContain("dialog('close')", site.Html)

        ' Once the date is saved, the close needs no fields and closes the parent page's dialog.
        site.PostBack("generate", "txtReviewDate", "20/01/2027")
        site.PostBack("btnConsultdialogclose")
        Assert.Contains("window.parent.$('#CallingPageDiv').dialog('close');", site.Html)
        Assert.DoesNotContain("ShowError('Warning','Save Review Date')", site.Html)
    End Sub

    <Fact>
    Public Sub DonorIsMarkedAndUnmarkedAfterConfirming()
        Dim site As New Site
        ' The menu right SHOW_DONORMARK makes the donor button appear.
        site.AddMenu("Donor marking", Nothing, 90, "Rights", "SHOW_DONORMARK", "S")
        site.Open()
        Assert.Contains("value=""Donor""", site.Element("btnDonor"))

        ' The first click only shows the confirmation dialog, and isdonor stays "N".
        site.PostBack("btnDonor")
        Assert.Contains("ShowDialog();", site.Html)
        Assert.Equal("Do you want to Mark as a donor ?", site.Text("divconfirmation"))
        Assert.Equal("N", CStr(Site.Value("SELECT isdonor FROM visit WHERE visit_no = @p0", site.VisitNo)))

        ' Posting hidNewflag "T" confirms the action. The visit is marked, the button switches to
        ' Unmark and the donor label appears.
        site.PostBack("btnDonor", "hidNewflag", "T")
        Assert.Equal("Y", CStr(Site.Value("SELECT isdonor FROM visit WHERE visit_no = @p0", site.VisitNo)))
        Assert.Contains("value=""Unmark Donor""", site.Element("btnDonor"))
        Assert.NotNull(site.Element("lblDonor"))

        ' Unmarking goes through the same two steps: first the question, then the confirmed change
        ' back to "N".
        site.PostBack("btnDonor")
        Assert.Equal("Do you want to Unmark as a donor ?", site.Text("divconfirmation"))
        Assert.Equal("Y", CStr(Site.Value("SELECT isdonor FROM visit WHERE visit_no = @p0", site.VisitNo)))
        site.PostBack("btnDonor", "hidNewflag", "T")
        Assert.Equal("N", CStr(Site.Value("SELECT isdonor FROM visit WHERE visit_no = @p0", site.VisitNo)))
        Assert.Contains("value=""Donor""", site.Element("btnDonor"))
        Assert.Null(site.Element("lblDonor"))
    End Sub

    <Fact>
    Public Sub ConsultedVisitGoesToReconsultOnce()
        Dim site As New Site
        site.Open()
        ' The status stays "C" and only reconsult becomes "Y".
        site.PostBack("btnReConsult")
        Assert.Contains("ShowError('Info','Patient status changed to Re-Consult')", site.Html)
        Assert.Equal("C|Y", CStr(Site.Value("SELECT vsc_status || '|' || reconsult FROM visit WHERE visit_no = @p0", site.VisitNo)))

        ' A second request is refused and leaves both values as they were.
        site.PostBack("btnReConsult")
        Assert.Contains("ShowError('Warning','Patient is already in Re-consult status !.')", site.Html)
        Assert.Equal("C|Y", CStr(Site.Value("SELECT vsc_status || '|' || reconsult FROM visit WHERE visit_no = @p0", site.VisitNo)))
    End Sub

    <Fact>
    Public Sub VisitNotConsultedStaysOutOfReconsult()
        Dim site As New Site
        ' Both a NULL status and "P" are refused, and reconsult stays "N".
        Site.Exec("UPDATE visit SET vsc_status = NULL WHERE visit_no = @p0", site.VisitNo)
        site.Open()
        site.PostBack("btnReConsult")
        Assert.Contains("ShowError('Warning','Patient must be in consulted status !.')", site.Html)
        Site.Exec("UPDATE visit SET vsc_status = 'P' WHERE visit_no = @p0", site.VisitNo)
        site.PostBack("btnReConsult")
        Assert.Contains("ShowError('Warning','Patient must be in consulted status !.')", site.Html)
        Assert.Equal("N", CStr(Site.Value("SELECT reconsult FROM visit WHERE visit_no = @p0", site.VisitNo)))
    End Sub

End Class
