''' <summary>Jobs 1 to 3: the session check, opening the page (patient header, flags) and the doctor's menu.</summary>
Public Class OpenPageTests

    ''' <summary>
    ''' An unsigned request is redirected to the sign-in page with the page path as ReturnUrl, and
    ''' signing in there returns to the page and opens it.
    ''' </summary>
    <Fact>
    Public Sub UnsignedUserIsSentToSignInAndBackToThePage()
        Dim site As New Site
        Dim response As HttpResponseMessage = site.Get(site.PagePath)
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Dim signIn As String = response.Headers.Location.ToString
        Assert.StartsWith("/Login.aspx?ReturnUrl=", signIn)
        ' Everything after the first "=" is the ReturnUrl, so URL-decoding it must give back the
        ' page path exactly, query included.
        Assert.Equal(site.PagePath, Web.HttpUtility.UrlDecode(signIn.Substring(signIn.IndexOf("=") + 1)))

        ' The user's fields are appended to the sign-in URL, which signs in through its query. The
        ' 200 on the next request shows the session now carries the user.
        response = site.Get(signIn & "&HoCode=" & site.HoCode & "&UserCode=" & site.UserCode & "&UserName=doctor&DoCode=" & site.DoCode)
        Assert.Equal(site.PagePath, response.Headers.Location.ToString)
        Assert.Equal(HttpStatusCode.OK, site.Get(site.PagePath).StatusCode)
        Assert.Equal("Jane Doe", site.Text("lblPatientName"))
    End Sub

    <Fact>
    Public Sub SignedInDoctorSeesThePatientsHeaderAndFlags()
        Dim site As New Site
        ' Each column set here drives one item checked below. Type VI gives the VIP mark but not
        ' VVIP. Infection status CN gives the contagious button but not the vulnerable one. The
        ' visit's emergency flag gives the emergency button.
        Site.Exec("UPDATE patient SET blgroup = 'O+', ptn_monthage = 2, ptc_loadd1 = '12 main street', ptc_loadd2 = 'springfield', ptc_lopin = '12345', " &
                  "dt_desc = 'North', ptc_civilcardno = 'ab123', occupation = 'teacher', ptc_pttype = 'VI', infectionstatus = 'CN' WHERE pt_no = @p0", site.PtNo)
        Site.Exec("UPDATE visit SET emergency = 'Y' WHERE visit_no = @p0", site.VisitNo)
        site.Open()

        Assert.Equal(site.PtNo, site.Text("lblPatientId"))
        Assert.Equal("Jane Doe", site.Text("lblPatientName"))
        ' The age text is the sex and blood group, a slash, then years and months; a month age of
        ' 2 becomes "2M".
        Assert.Equal("Female O+/ 34Y 2M", site.Text("lblPatientAge"))
        Assert.Equal("Contacts : 5550100", site.Text("lblPatientContact"))
        ' Address parts are title-cased and joined with ", ".
        Assert.Equal("12 Main Street, Springfield, 12345", site.Text("lblPatientAddress"))
        Assert.Equal("District : North", site.Text("lblDistrict"))
        ' The civil card number is upper-cased, so "ab123" shows as "AB123".
        Assert.Equal("National ID : AB123", site.Text("lblNationalityID"))
        Assert.Equal("Teacher", site.Text("lblPatientOccupation"))
        Assert.Null(site.Element("lblSpouseOccupation"))
        Assert.Equal("Dr. John Smith, MBBS", site.Text("LblDocName"))
        Assert.NotNull(site.Element("imgVIP"))
        Assert.Null(site.Element("imgVVIP"))
        Assert.NotNull(site.Element("btnEmergency"))
        Assert.NotNull(site.Element("btnContagious"))
        Assert.Null(site.Element("btnVulnerble"))
        Assert.Null(site.Element("imgMLC"))
        ' Without a visit date set back from the default, the back-date title is not written.
        Assert.DoesNotContain("Back date visit", site.Html)
    End Sub

    <Fact>
    Public Sub MenuShowsTheGroupsAndLinksTheUserHolds()
        Dim site As New Site
        ' AddMenu returns the new menu id, which becomes both the menu div's id and the MenuId in
        ' its link.
        Dim prescription As Integer = site.AddMenu("Prescription", "../EMR/Prescription.aspx", 7, "Clinical", Nothing)
        site.AddMenu("Orders", "../EMR/Orders.aspx", 7, "Clinical", Nothing)
        site.AddMenu("Reports", "../EMR/Reports.aspx", 9, "Records", Nothing)
        site.Open()

        Dim menu As String = site.Element("menuContainer")
        ' Two distinct group ids (7 and 9) give two groups, and the group id forms the label's
        ' "ac-" target.
        Assert.Equal(2, Regex.Matches(menu, "class='divMenuGroup'").Count)
        Assert.Contains("<label class='GroupTitle' for='ac-7'>Clinical</label>", menu)
        ' Internal links get the patient and visit context appended, with both Pt_No and PtNo
        ' carrying the patient number and each "&" HTML-encoded as "&amp;".
        Assert.Contains("<div id='" & prescription & "' data-url='../EMR/Prescription.aspx?Pt_No=" & site.PtNo & "&amp;PtNo=" & site.PtNo &
                        "&amp;VisitNo=" & site.VisitNo & "&amp;DoCode=" & site.DoCode, menu)
        Assert.Contains("&amp;MenuId=" & prescription & "&amp;MenuName=Prescription' class='SMenu '>Prescription</div>", menu)
        ' Groups render in the order checked here, with Clinical's entries before the Records
        ' group.
        Assert.True(menu.IndexOf(">Orders<") < menu.IndexOf(">Records<"))
    End Sub

End Class
