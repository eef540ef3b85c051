''' <summary>
''' Jobs 2 to 7 and 13 on opening the page: the patient header, the menu's rules, the side panels,
''' lab results, vital signs, the doctor's settings and rights, and the tele-consult button.
''' </summary>
Public Class PageLoadTests

    ''' <summary>
    ''' Formats a date as the page writes visit dates, day/month/year, with the invariant culture so
    ''' the expected text does not depend on the machine's culture.
    ''' </summary>
    Private Shared Function Day(ByVal d As Date) As String
        Return d.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Formats a date-time on a 12-hour clock with AM/PM, the form the lab and vital panels use for
    ''' reading times; 14:05 becomes "02:05:00 PM".
    ''' </summary>
    Private Shared Function Stamp(ByVal d As Date) As String
        Return d.ToString("dd/MM/yyyy hh:mm:ss tt", Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub HeaderShowsAgeTextBackDateVvipVulnerableAndInsurance()
        Dim site As New Site
        ' With a year age of 0 and a day age of 5, the age falls to days and shows "Male / 5D".
        ' Type VV gives the VVIP mark only, and status VL gives the vulnerable button only.
        Site.Exec("UPDATE patient SET ptc_sex = 'M', ptn_yearage = 0, ptn_dayage = 5, ptc_pttype = 'VV', infectionstatus = 'VL', ptc_insurancecompany = 'Acme Cover' WHERE pt_no = @p0", site.PtNo)
        Site.Exec("UPDATE visit SET inscode = 'I1', schemedesc = 'Gold Plan' WHERE visit_no = @p0", site.VisitNo)
        ' A visit date before today makes the page set the back-date title on the visit box.
        site.VisitDate = Date.Today.AddDays(-1)
        site.Open()

        Assert.Equal("Male / 5D", site.Text("lblPatientAge"))
        Assert.Contains("$('#divVisitInfo').attr('title', 'Back date visit');", site.Html)
        Assert.NotNull(site.Element("imgVVIP"))
        Assert.Null(site.Element("imgVIP"))
        Assert.NotNull(site.Element("btnVulnerble"))
        Assert.Null(site.Element("btnContagious"))
        Assert.Null(site.Element("btnEmergency"))
        ' The insurer's name and the scheme name come from the patient and visit rows. An insurer
        ' code on the visit shows the insurance mark rather than the scheme mark.
        Assert.Equal("Acme Cover", site.Text("lblpatientInsurance"))
        Assert.Equal("Gold Plan", site.Text("lblInsurSchemeName"))
        Assert.NotNull(site.Element("imgInsStat"))
        Assert.Null(site.Element("imgSchStat"))

        ' A scheme without an insurer shows the scheme mark; neither hides the box.
        Site.Exec("UPDATE visit SET inscode = NULL, schemecode = 'S1' WHERE visit_no = @p0", site.VisitNo)
        site.Open()
        Assert.NotNull(site.Element("imgSchStat"))
        Assert.Null(site.Element("imgInsStat"))
        ' With neither an insurer nor a scheme code, the status box itself is absent from the
        ' page.
        Site.Exec("UPDATE visit SET schemecode = NULL WHERE visit_no = @p0", site.VisitNo)
        site.Open()
        Assert.Null(site.Element("lblInsuranceSchemeStat"))
    End Sub

    <Fact>
    Public Sub RemarksAreTheDoctorsOwnWithViewStatusOrThePatientsAlert()
        Dim site As New Site("Y")
        Site.Exec("UPDATE patient SET ptalertremarks = 'alert text' WHERE pt_no = @p0", site.PtNo)
        ' Only the row for this doctor fills the box; the other doctor's row for the same patient
        ' is ignored. That row's view status D checks the matching radio, and its presence wins
        ' over the patient's alert text.
        Site.Exec("INSERT INTO doctor_remarks (pt_no, do_code, drc_remarks, drc_viewstatus) VALUES (@p0, @p1, 'Check liver', 'D'), (@p0, 'other', 'Not mine', 'A')", site.PtNo, site.DoCode)
        site.Open()
        Assert.Equal("Check liver", site.Text("txtRemarks"))
        Assert.Matches("<input id=""rdbremarks_1"" type=""radio"" name=""rdbremarks"" value=""D"" checked=""checked""", site.Html)
        ' With the doctor's remark loaded, the hidden remark status reads UPD.
        Assert.Equal("UPD", Regex.Match(site.Element("hdnRemarkStatus"), "value=""(\w*)""").Groups(1).Value)

        Dim other As New Site("N")
        Site.Exec("UPDATE patient SET ptalertremarks = 'allergic to dust' WHERE pt_no = @p0", other.PtNo)
        other.Open()
        ' Without a remark from the doctor, the patient's alert text is shown title-cased and the
        ' view-status radios are hidden by script.
        Assert.Equal("Allergic To Dust", other.Text("txtRemarks"))
        Assert.Contains("$('#rdbremarks').hide();", other.Html)
    End Sub

    <Fact>
    Public Sub MenuFiltersAntenatalAndObservationAndFillsOnlyExternalLinks()
        Dim site As New Site
        ' The last argument is the menu's code. The ANTENATAL entry shows for this female patient,
        ' and the OBSER entry stays out unless the page is opened with Observation=Y.
        site.AddMenu("Antenatal", "../EMR/Antenatal.aspx", 3, "Care", "ANTENATAL")
        site.AddMenu("Observation", "../EMR/Observation.aspx", 4, "Ward", "OBSER")
        ' A link containing ExtUrl is treated as external: its @pt_no, @usercode, @HoCode and
        ' @visitdate placeholders are filled in and it gets the ExtUrl class. The Notes link is
        ' internal, so its @pt_no is left as written.
        Dim ext As Integer = site.AddMenu("Lab", "http://lab.example/ExtUrl.aspx?pt=@pt_no&u=@usercode&h=@HoCode&d=@visitdate", 5, "Links", Nothing)
        Dim notes As Integer = site.AddMenu("Notes", "../EMR/Notes.aspx?pt=@pt_no", 5, "Links", Nothing)
        site.Open()

        Dim menu As String = site.Element("menuContainer")
        Assert.Contains(">Antenatal</div>", menu)
        Assert.DoesNotContain("Observation", menu)
        Assert.Contains("<div id='" & ext & "' data-url='http://lab.example/ExtUrl.aspx?pt=" & site.PtNo & "&amp;u=" & site.UserCode & "&amp;h=" & site.HoCode &
                        "&amp;d=" & Day(site.VisitDate) & "&amp;Pt_No=" & site.PtNo & "&amp;PtNo=" & site.PtNo & "&amp;VisitNo=" & site.VisitNo, menu)
        Assert.Contains("&amp;MenuName=Lab' class='SMenu ExtUrl'>", menu)
        ' Internal links carry the full context after the patient and visit: DoCode, VisitDate,
        ' OPIP=OP, Cmodule=WE, an empty cvslno and the MenuId.
        Assert.Contains("data-url='../EMR/Notes.aspx?pt=@pt_no&amp;Pt_No=" & site.PtNo & "&amp;PtNo=" & site.PtNo & "&amp;VisitNo=" & site.VisitNo &
                        "&amp;DoCode=" & site.DoCode & "&amp;VisitDate=" & Day(site.VisitDate) & "&amp;OPIP=OP&amp;Cmodule=WE&amp;cvslno=&amp;MenuId=" & notes, menu)

        ' Making the patient male and passing Observation=Y flips both filters: Antenatal drops
        ' out and Observation shows under its group 4.
        Site.Exec("UPDATE patient SET ptc_sex = 'M' WHERE pt_no = @p0", site.PtNo)
        site.Open("&Observation=Y")
        menu = site.Element("menuContainer")
        Assert.DoesNotContain("Antenatal", menu)
        Assert.Contains("<label class='GroupTitle' for='ac-4'>Ward</label>", menu)
        Assert.Contains(">Observation</div>", menu)
    End Sub

    <Fact>
    Public Sub UserWithoutMenuSeesTheNoRightsMessage()
        Dim site As New Site
        site.Open()
        ' A user holding no menu rows gets this message in place of the menu.
        Assert.Equal("There is no menu available for you. You have no rights !", site.Text("menuContainer"))
    End Sub

    <Fact>
    Public Sub SidePanelsShowAllergiesReferencesClinicalProblemAndLastAdmission()
        ' Keys built from site.Key keep this test's rows apart from other tests' rows.
        Dim site As New Site, cv As String = "C" & site.Key
        ' Drug rows (kind D) show the generic name title-cased, with the brand in parentheses when
        ' present. The X row shows its type and its note, title-casing the markup too. The
        ' blank-kind row is not counted, so three rows give "3 Nos.", and its text follows the
        ' list.
        Site.Exec("INSERT INTO allergy (pt_no, kind, genericname, medicineitem, algytype, otherallergy) VALUES " &
                  "(@p0, 'D', 'paracetamol', 'crocin', NULL, NULL), (@p0, 'D', 'aspirin', NULL, NULL, NULL), (@p0, 'X', NULL, NULL, 'food', '<b>peanuts</b>'), (@p0, '', NULL, NULL, NULL, 'nka')", site.PtNo)
        ' The OP row without a visit fills the individual reference panel, showing 14:05:06 as
        ' "02:05:06 PM". The CVOP row shows in the reference panel only because its key equals the
        ' CvSlNo passed in the query, with its department title-cased.
        Site.Exec("INSERT INTO reference VALUES ('OP', NULL, @p0, @p1, 'Ann Lee', 'Cardiology', '2026-12-10 09:30', '2026-12-11 14:05:06'), " &
                  "('CVOP', @p2, @p0, NULL, 'Bob Ray', 'general surgery', '2026-12-09 08:00', '2026-12-09 10:00:00')", site.PtNo, site.VisitNo, cv)
        ' The visit's referring hospital and doctor fill the external reference panel, with "Dr."
        ' put before the name.
        Site.Exec("UPDATE visit SET rhc_desc = 'City Hospital', ref_doc_name = 'Carl Diaz' WHERE visit_no = @p0", site.VisitNo)
        ' Only the newest clinical problem is shown. Its "\r\n" and "\n" breaks both become "<br
        ' />" in the data-clinical attribute, HTML-encoded there as "&lt;br />".
        Site.Exec("INSERT INTO clinical_problem VALUES (@p0, 'old problem', now() - interval '1 day'), (@p0, E'fever\r\ncough\nrash', now())", site.PtNo)
        ' The newer admission wins even though it has no discharge yet; its discharge date is left
        ' blank, and the doctor's name comes from the doctor code.
        Site.Exec("INSERT INTO ip_admission VALUES (@p0, @p1, '2026-11-01 08:00', NULL), (@p0, @p1, '2025-03-01 08:00', '2025-03-05 10:00')", site.PtNo, site.DoCode)
        site.Open("&CvSlNo=" & cv)

        Assert.Equal("Allergies ( 3 Nos. ) 1. Paracetamol (Crocin) 2. Aspirin 3. Food (<B>Peanuts</B>) No Known Allergies", site.Text("DivAlergy"))
        Assert.Equal("Reference Ref. from Dr. Ann Lee , Cardiology Ref. on : 10/12/2026 09:30 AM Req. Date : 11/12/2026 02:05:06 PM", site.Text("divIndROP"))
        Assert.Equal("Reference from IP Reference from IP, by Dr. Bob Ray [General Surgery] Reference On : 09/12/2026 Requested Date : 09/12/2026 10:00:00 AM", site.Text("DivReferrence"))
        Assert.Contains("data-cvslno='" & cv & "'", site.Element("DivReferrence"))
        Assert.Equal("External Reference Hospital : City Hospital Doctor : Dr. Carl Diaz", site.Text("DivExtReference"))
        Assert.NotNull(site.Element("divCPhead"))
        Assert.Contains("data-clinical=""fever&lt;br />cough&lt;br />rash"">fever", site.Html)
        Assert.Equal("Last Admission Admit Date : 01/11/2026 08:00:00 AM Discharge Date : Doctor : Dr. John Smith", site.Text("divLastAdmission"))
    End Sub

    <Fact>
    Public Sub SidePanelsStayHiddenWithoutRowsAndNoteAloneIsNoAllergy()
        Dim site As New Site
        Site.Exec("INSERT INTO reference VALUES ('CVOP', @p0, @p1, NULL, 'Bob Ray', 'surgery', now(), now())", "C" & site.Key, site.PtNo)
        site.Open("&CvSlNo=other")
        ' Each panel is absent, not merely empty, when it has no rows or when the CvSlNo matches
        ' no reference.
        For Each id As String In {"DivAlergy", "divIndROP", "DivReferrence", "DivExtReference", "divClinicalProblem", "divCPhead", "divLastAdmission"}
            Assert.True(site.Element(id) Is Nothing, id)
        Next

        ' A note on its own counts as no allergy ("0 Nos.") and is shown as stored, without
        ' title-casing.
        Site.Exec("INSERT INTO allergy (pt_no, kind, otherallergy) VALUES (@p0, '', 'Latex <b>gloves</b>')", site.PtNo)
        site.Open()
        Assert.Equal("Allergies ( 0 Nos. ) Latex <b>gloves</b>", site.Text("DivAlergy"))
    End Sub

    <Fact>
    Public Sub LabResultsSincePreviousVisitMarkProvisionalAndOutOfRange()
        ' The previous visit ten days back sets the start of the window for shown results.
        Dim site As New Site, test As String = "T" & site.Key, previous As Date = Date.Today.AddDays(-10)
        ' The settings flag turns the lab panel on, and doctor_labtest marks which tests appear in
        ' it; the "unmarked" code below stays out.
        Site.Exec("INSERT INTO doctor_settings (do_code, showlabresultsinrightpanel) VALUES (@p0, 'Y')", site.DoCode)
        Site.Exec("INSERT INTO doctor_labtest VALUES (@p0, @p1)", site.DoCode, test)
        ' Visits are registered at a time of day; the page's VisitDate is the day.
        Site.Exec("UPDATE visit SET visitdate = visitdate + interval '10 hours' WHERE visit_no = @p0", site.VisitNo)
        ' W, at 11:00 ten days back, is the latest earlier visit, so it sets the window rather
        ' than X, forty days back. Glucose, taken at 09:00 on W's day, still shows, so the window
        ' starts on W's day and not at its hour. Old test, from the day before W, is left out.
        Site.Exec("INSERT INTO visit (visit_no, pt_no, do_code, mh_code, visitdate) VALUES (@p0, @p1, @p2, @p3, @p4), (@p5, @p1, @p2, @p3, @p6)",
                  "W" & site.Key, site.PtNo, site.DoCode, site.HoCode, previous.AddHours(11), "X" & site.Key, Date.Today.AddDays(-40))
        Dim taken As Date = Date.Today.AddDays(-3).AddHours(14).AddMinutes(5)
        ' Haemoglobin 9.5 is below its range of 12 to 16 and shows red. Culture, checked P, gets
        ' the provisional row and mark. Glucose 90 lies within 70 to 110 and shows plain.
        Site.Exec("INSERT INTO lab_result (pt_no, test_code, bmd_date, pdc_print, tsc_checked, tsc_result, tsc_resultsymbol, tsn_result, tsn_from_norm, tsn_to_norm) VALUES " &
                  "(@p0, @p1, @p2, 'Haemoglobin', 'Y', NULL, 'g/dl', 9.5, 12, 16), (@p0, @p1, @p2, 'Culture', 'P', 'Positive', NULL, NULL, NULL, NULL), " &
                  "(@p0, @p1, @p3, 'Glucose', 'Y', NULL, 'mg/dl', 90, 70, 110), (@p0, @p1, @p4, 'Old test', 'Y', 'old', NULL, NULL, NULL, NULL), " &
                  "(@p0, 'unmarked', @p2, 'Unmarked', 'Y', 'x', NULL, NULL, NULL, NULL)", site.PtNo, test, taken, previous.AddHours(9), previous.AddDays(-1))
        site.Open()

        Dim lab As String = site.Element("divLbRslists")
        ' Each reading time heads its group in a grey bold row; the newer group, Haemoglobin's,
        ' comes before Glucose.
        Assert.Contains("<td class='TableData' style='padding-left: 2px;background-color: #ccc;font-weight: bold;padding-top: 3px;' colspan='2'>" & Stamp(taken) & "</td>", lab)
        Assert.Contains("Haemoglobin</td><td  class='TableData FB' style='padding-top: 3px;text-align: center;'><span style='color:red'>9.5  g/dl</span></td>", lab)
        Assert.Contains("<tr class='ProvisionalColor' title='Provisional Result' ><td class='TableData' style='padding-left: 2px;'>Culture</td>" &
                        "<td  class='TableData FB' style='padding-top: 3px;text-align: center;'><span class='Provisional' title='Provisional Result'>P</span>Positive </td>", lab)
        Assert.Contains("Glucose</td><td  class='TableData FB' style='padding-top: 3px;text-align: center;'>90  mg/dl</td>", lab)
        Assert.True(lab.IndexOf("Haemoglobin") < lab.IndexOf("Glucose"))
        Assert.DoesNotContain("Old test", lab)
        Assert.DoesNotContain("Unmarked", lab)
    End Sub

    <Fact>
    Public Sub LabHistoryShowsSixMonthsOfPanicOrAbnormalAndTheEmptyStates()
        Dim site As New Site, test As String = "T" & site.Key
        ' History display switches the panel to panic or abnormal results of the last six months.
        ' With no tests marked, it asks for them; with tests marked but no rows, it says none were
        ' found.
        Site.Exec("INSERT INTO doctor_settings (do_code, showlabresultsinrightpanel, defaulthistorydisplay) VALUES (@p0, 'Y', 'Y')", site.DoCode)
        site.Open()
        Assert.Equal("Mark lab tests in settings page.", site.Text("divLbRslists"))

        Site.Exec("INSERT INTO doctor_labtest VALUES (@p0, @p1)", site.DoCode, test)
        site.Open()
        Assert.Equal("No results found.", site.Text("divLbRslists"))

        ' The results 100 days old fall inside six months, so the abnormal and panic ones show and
        ' the normal one does not. The one seven months old stays out even though it is flagged
        ' both ways.
        Site.Exec("INSERT INTO lab_result (pt_no, test_code, bmd_date, pdc_print, tsc_result, panic, abnormal) VALUES " &
                  "(@p0, @p1, @p2, 'Abnormal one', 'a', 0, 1), (@p0, @p1, @p2, 'Panic one', 'b', 1, 0), (@p0, @p1, @p2, 'Normal one', 'c', 0, 0), (@p0, @p1, @p3, 'Too old', 'd', 1, 1)",
                  site.PtNo, test, Date.Today.AddDays(-100), Date.Today.AddMonths(-7))
        site.Open()
        Dim lab As String = site.Text("divLbRslists")
        Assert.Contains("Abnormal one a", lab)
        Assert.Contains("Panic one b", lab)
        Assert.DoesNotContain("Normal one", lab)
        Assert.DoesNotContain("Too old", lab)
    End Sub

    ''' <summary>
    ''' Replaces the single limits row; the twelve values are min/max pairs for temperature, pulse,
    ''' respiration, SpO2, SBP and DBP, in that order.
    ''' </summary>
    Private Shared Sub SetPanicLimits(ByVal ParamArray limits As Object())
        Site.Exec("DELETE FROM vital_panic_limits; INSERT INTO vital_panic_limits (temp_panic_min, temp_panic_max, pulse_panic_min, pulse_panic_max, resp_panic_min, resp_panic_max, spo2_panic_min, spo2_panic_max, " &
                  "sbp_panic_min, sbp_panic_max, dbp_panic_min, dbp_panic_max) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)", limits)
    End Sub

    <Fact>
    Public Sub VitalsShowMarkedVitalsLatestReadingsRedOutsidePanicAndTheUnit()
        Dim site As New Site
        SetPanicLimits(35, 39, 60, 150, 0, 20, 95, 100, 90, 140, 60, 90)
        ' The hospital's temperature unit, F, is written after the degree mark.
        Site.Exec("UPDATE hospital_settings SET defaultunitoftemp = 'F'")
        Site.Exec("INSERT INTO doctor_settings (do_code, showvitalsinrightpanel) VALUES (@p0, 'Y')", site.DoCode)
        ' Only the marked vitals are listed, so SpO2 and weight never show even though rows carry
        ' them.
        Site.Exec("INSERT INTO doctor_vital VALUES (@p0, 'OPN_TEMPRATURE'), (@p0, 'OPN_PULSE'), (@p0, 'OPN_RESPIRATION'), (@p0, 'OPN_SBP')", site.DoCode)
        Dim today As Date = Date.Today.AddHours(9), yesterday As Date = Date.Today.AddDays(-1).AddHours(14).AddMinutes(5), early As Date = Date.Today.AddHours(8).AddMinutes(5)
        ' Each vital takes its latest non-zero reading with that reading's own time. Temperature
        ' 39.5 today is above the max of 39 and shows red. Today's pulse is 0, so yesterday's 150
        ' is used, and being equal to the max it is not red.
        Site.Exec("INSERT INTO vital_sign (pt_no, ent_date, temperature, pulse, respiration, spo2) VALUES (@p0, @p1, 39.5, 0, 30, 80), (@p0, @p2, 37, 150, 12, 0)", site.PtNo, today, yesterday)
        ' Blood pressure comes from this 08:05 row, the latest one that carries it, even though a
        ' later row exists today. At 120/95, SBP lies within 90 to 140 but DBP is above 90, so the
        ' pair shows red.
        Site.Exec("INSERT INTO vital_sign (pt_no, ent_date, sbp, dbp, weight) VALUES (@p0, @p1, 120, 95, 70)", site.PtNo, early)
        site.Open()

        Dim vitals As String = site.Element("divVtlslists")
        Assert.Contains("<td colspan='2'> " & Stamp(today) & "</td></tr><tr><td>Temperature</td><td style='color:red;'> <b> 39.5<sup> O</sup> F</b></td></tr>", vitals)
        Assert.Contains("<td colspan='2'> " & Stamp(yesterday) & "</td></tr><tr><td>Pulse</td><td>  <b> 150 /min </b></td></tr>", vitals)
        Assert.Contains("<td colspan='2'> " & Stamp(today) & "</td></tr><tr><td>Respiration</td><td>  <b> 30 /min </b></td></tr>", vitals)
        Dim pressure As String = "<td colspan='2'> " & Stamp(early) & "</td></tr><tr><td>Blood Pressure</td><td style='color:red'>  <b> 120 / 95 mm Hg </b></td></tr>"
        Assert.Contains(pressure, vitals)
        Assert.DoesNotContain("SpO", vitals)
        Assert.DoesNotContain("Weight", vitals)
        Assert.Equal("Vital Signs", site.Text("divVHeading"))

        ' Blood pressure marked under both of its codes still shows.
        Site.Exec("INSERT INTO doctor_vital VALUES (@p0, 'OPN_DBP')", site.DoCode)
        site.Open()
        Assert.Contains(pressure, site.Element("divVtlslists"))

        ' Limits left at zero are not set: the pair is judged by SBP's alone.
        SetPanicLimits(35, 39, 60, 150, 0, 20, 95, 100, 90, 140, 0, 0)
        ' With DBP's limits at zero, 120 alone is judged, against 90 to 140, so the pair is no
        ' longer red.
        site.Open()
        Assert.Contains(pressure.Replace(" style='color:red'", ""), site.Element("divVtlslists"))
    End Sub

    <Fact>
    Public Sub VitalsEmptyStates()
        Dim site As New Site
        Site.Exec("INSERT INTO doctor_settings (do_code, showvitalsinrightpanel) VALUES (@p0, 'Y')", site.DoCode)
        site.Open()
        ' With nothing marked, the panel asks for vitals to be marked; with a marked pulse but
        ' only a row lacking any reading, it says none were found.
        Assert.Equal("Mark vital signs in parameter settings page.", site.Text("divVtlslists"))

        Site.Exec("INSERT INTO doctor_vital VALUES (@p0, 'OPN_PULSE')", site.DoCode)
        Site.Exec("INSERT INTO vital_sign (pt_no, ent_date) VALUES (@p0, now())", site.PtNo)
        site.Open()
        Assert.Equal("No vital signs found.", site.Text("divVtlslists"))
    End Sub

    <Fact>
    Public Sub DoctorSettingsAndRightsShapeThePage()
        Dim site As New Site
        ' Fixed panel 3 makes the script click both pin images. The MLC mark setting shows the MLC
        ' box, and with MLC=Y in the query the MLC image appears and the checkbox is checked. The
        ' review-mandatory setting checks chkRevon.
        Site.Exec("INSERT INTO doctor_settings (do_code, fixedconsultpanel, mlcmark, reviewonmandatory) VALUES (@p0, 3, 'Y', true)", site.DoCode)
        ' The consult row's review date fills both the textbox and the hidden field as dd/MM/yyyy,
        ' and the appointment button is shown.
        Site.Exec("INSERT INTO op_consult (visit_no, pt_no, do_code, visit_date, review_date) VALUES (@p0, @p1, @p2, @p3, '2026-12-24')", site.VisitNo, site.PtNo, site.DoCode, site.VisitDate)
        ' HIDECONSULTDATA held with "S" sets the hidden consult field to Y; with "E", as in the
        ' next test, it reads N.
        site.AddMenu("Hide consult", "", 1, "Rights", "HIDECONSULTDATA", "S")
        site.Open("&MLC=Y")

        Assert.Contains("$('img','#DivDialogTitle').click();$('img','#divPinPatientInfo').click();", site.Html)
        Assert.Contains("$('#DivMlcMark').css('display','block');", site.Html)
        Assert.NotNull(site.Element("imgMLC"))
        Assert.Contains("$('#chkMlcMark').attr('checked', true);", site.Html)
        Assert.Contains("checked=""checked""", site.Element("chkRevon"))
        Assert.Contains("value=""24/12/2026""", site.Element("txtReviewDate"))
        Assert.Contains("value=""24/12/2026""", site.Element("hdnreviewdt"))
        Assert.Contains("$('#btnappointment').show();", site.Html)
        Assert.Contains("value=""Y""", site.Element("hdnHiddenConsult"))
    End Sub

    <Fact>
    Public Sub DefaultSettingsAndTheDonorRight()
        ' The holder is a second user, so the donor right can be tested both without and with a
        ' user_menu row.
        Dim site As New Site, holder As New Site, ids As New List(Of Integer)
        Try
            site.AddMenu("Hide consult", "", 1, "Rights", "HIDECONSULTDATA", "E")
            ' The donor menu row takes the next id after the current max. Without a user_menu row,
            ' this user gets no donor button.
            ids.Add(CInt(Site.Value("INSERT INTO menu SELECT coalesce(max(menuid), 0) + 1, 'Donor', '', 1, 'Rights', 'SHOW_DONORMARK', 'WE', 'S' FROM menu RETURNING menuid")))
            site.Open()
            Assert.Contains("$('#DivMlcMark').css('display','none');", site.Html)
            Assert.Null(site.Element("imgMLC"))
            Assert.DoesNotContain("checked", site.Element("chkRevon"))
            Assert.DoesNotContain("$('img','#DivDialogTitle').click();", site.Html)
            Assert.Contains("value=""N""", site.Element("hdnHiddenConsult"))
            Assert.Null(site.Element("btnDonor"))

            ids.Add(holder.AddMenu("Donor", "", 1, "Rights", "SHOW_DONORMARK", "S"))
            holder.Open()
            Assert.NotNull(holder.Element("btnDonor"))
        Finally
            ' The right's menu row is seen by every user: take it away again.
            For Each id As Integer In ids
                ' user_menu rows are deleted before the menu row they refer to.
                Site.Exec("DELETE FROM user_menu WHERE menuid = @p0; DELETE FROM menu WHERE menuid = @p0", id)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub TeleConsultButtonShowsForTeleConsultAppointmentWithUnsentStatus()
        Dim site As New Site
        ' A tele-consult appointment with a meeting id shows the button with internal tele-consult
        ' N and passes the meeting id in hdnMeetingId. The status label asks for the invitation
        ' until invitationsend is Y, and then it is blank.
        Site.Exec("INSERT INTO appointment (bk_slno, mh_code, visit_no, pt_no, do_code, adc_teleconsult, meetingid) VALUES (@p0, @p1, @p2, @p3, @p4, 'Y', @p5)",
                  "B" & site.Key, site.HoCode, site.VisitNo, site.PtNo, site.DoCode, "M" & site.Key)
        site.Open()
        Assert.Contains("data-internalteleconsult=""N""", site.Element("btnTeleConsult"))
        Assert.Equal("Tele Consult Invitation not yet send to patient.", site.Text("lblInvitationStatus"))
        Assert.Contains("value=""M" & site.Key & """", site.Element("hdnMeetingId"))

        Site.Exec("UPDATE appointment SET invitationsend = 'Y' WHERE bk_slno = @p0", "B" & site.Key)
        site.Open()
        Assert.NotNull(site.Element("btnTeleConsult"))
        Assert.Equal("", site.Text("lblInvitationStatus"))
    End Sub

    <Fact>
    Public Sub TeleConsultButtonFollowsInternalTeleConsultOtherwiseHidden()
        Dim site As New Site
        ' A non-tele-consult appointment hides the button unless the doctor has internal
        ' tele-consult set. In that case the button shows with data Y and a blank status.
        Site.Exec("INSERT INTO appointment (bk_slno, mh_code, visit_no, pt_no, do_code, adc_teleconsult, meetingid) VALUES (@p0, @p1, @p2, @p3, @p4, 'N', @p5)",
                  "B" & site.Key, site.HoCode, site.VisitNo, site.PtNo, site.DoCode, "M" & site.Key)
        site.Open()
        Assert.Null(site.Element("btnTeleConsult"))

        Site.Exec("UPDATE doctor SET doc_internalteleconsult = 'Y' WHERE do_code = @p0", site.DoCode)
        site.Open()
        Assert.Contains("data-internalteleconsult=""Y""", site.Element("btnTeleConsult"))
        Assert.Equal("", site.Text("lblInvitationStatus"))
    End Sub

End Class
