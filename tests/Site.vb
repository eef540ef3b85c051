Imports System.Text.Json
Imports System.Web
Imports Npgsql

' The tests share the site's one database and its one row of hospital settings: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One browser on the running site (cookies kept, redirects not followed) and the rows of one
''' visit that it writes into the site's database: hospital, user, doctor, patient and visit get
''' codes of their own, so tests don't meet each other's rows.
''' </summary>
Public Class Site
    Public Shared ReadOnly BaseUrl As String = If(Environment.GetEnvironmentVariable("OPCONSULT_URL"), "http://127.0.0.1:8080")
    Public Shared ReadOnly MailFolder As String = "/tmp/opconsult-mail"
    Private Shared ReadOnly ConnectionString As String = "Host=127.0.0.1;Database=opconsult;Username=opconsult;Password=opconsult"

    Public ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = False})
    Public ReadOnly Key As String = Guid.NewGuid.ToString("N").Substring(0, 10)
    Public ReadOnly HoCode As String = "H" & Key, UserCode As String = "U" & Key, DoCode As String = "D" & Key
    Public ReadOnly PtNo As String = "P" & Key, VisitNo As String = "V" & Key
    Public VisitDate As Date = Date.Today
    ''' <summary>The last page the site answered.</summary>
    Public Html As String = ""

    ''' <summary>Writes the hospital settings, a doctor, a female patient and today's consulted visit.</summary>
    Public Sub New(Optional ByVal docwiseRemarks As String = "N")
        Exec("DELETE FROM hospital_settings; INSERT INTO hospital_settings VALUES (@p0, '/photos', 'C')", docwiseRemarks)
        Exec("INSERT INTO doctor (do_code, mh_code, doc_name, doc_qualification, dept_code) VALUES (@p0, @p1, 'John Smith', 'MBBS', 'GEN')", DoCode, HoCode)
        Exec("INSERT INTO patient (pt_no, ptc_ptname, ptc_sex, ptn_yearage, ptc_mobile, ptc_email) VALUES (@p0, 'jane doe', 'F', 34, '5550100', 'jane@example.org')", PtNo)
        Exec("INSERT INTO visit (visit_no, pt_no, do_code, mh_code, visitdate, vsc_status) VALUES (@p0, @p1, @p2, @p3, @p4, 'C')", VisitNo, PtNo, DoCode, HoCode, VisitDate)
    End Sub

    Public Shared Function Exec(ByVal sql As String, ByVal ParamArray values As Object()) As Integer
        Using cmd As NpgsqlCommand = Command(sql, values), con As NpgsqlConnection = cmd.Connection
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Shared Function Value(ByVal sql As String, ByVal ParamArray values As Object()) As Object
        Using cmd As NpgsqlCommand = Command(sql, values), con As NpgsqlConnection = cmd.Connection
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Shared Function Command(ByVal sql As String, ByVal values As Object()) As NpgsqlCommand
        Dim cmd As New NpgsqlCommand(sql, New NpgsqlConnection(ConnectionString))
        cmd.Connection.Open()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    ''' <summary>Gives the user a menu row of the module WE; returns its id.</summary>
    Public Function AddMenu(ByVal name As String, ByVal url As String, ByVal groupId As Integer, ByVal group As String, ByVal uniqueId As String, Optional ByVal menuType As String = "E") As Integer
        Dim id As Integer = CInt(Value("INSERT INTO menu SELECT coalesce(max(menuid), 0) + 1, @p0, @p1, @p2, @p3, @p4, 'WE', @p5 FROM menu RETURNING menuid",
                                       name, url, groupId, group, uniqueId, menuType))
        Exec("INSERT INTO user_menu VALUES (@p0, @p1, @p2)", HoCode, UserCode, id)
        Return id
    End Function

    Public Function [Get](ByVal path As String) As HttpResponseMessage
        Dim response As HttpResponseMessage = Client.GetAsync(BaseUrl & path).Result
        Html = response.Content.ReadAsStringAsync.Result
        Return response
    End Function

    ''' <summary>Signs in through the sign-in stand-in.</summary>
    Public Sub SignIn()
        [Get]("/Login.aspx?HoCode=" & HoCode & "&UserCode=" & UserCode & "&UserName=doctor&DoCode=" & DoCode & "&ReturnUrl=%2F")
    End Sub

    Public ReadOnly Property PagePath(Optional ByVal extra As String = "") As String
        Get
            Return "/EMR/OPConsult.aspx?pt_no=" & PtNo & "&VisitNo=" & VisitNo & "&DoCode=" & DoCode & "&VisitDate=" & VisitDate.ToString("dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture) & extra
        End Get
    End Property

    ''' <summary>Signs in and opens the page for the visit; returns the page.</summary>
    Public Function Open(Optional ByVal extra As String = "") As String
        SignIn()
        Dim response As HttpResponseMessage = [Get](PagePath(extra))
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return Html
    End Function

    ''' <summary>
    ''' Posts the page's form back as the browser does: its hidden fields, texts, ticked boxes and
    ''' text areas, with __EVENTTARGET set to target (or the submit button target pressed, when
    ''' submit), and the given name/value pairs changed (Nothing drops the field).
    ''' </summary>
    Public Function PostBack(ByVal target As String, ByVal ParamArray changes As String()) As String
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input[^>]*>")
            Dim name As String = Attribute(input.Value, "name"), type As String = Attribute(input.Value, "type")
            If name Is Nothing OrElse type = "button" OrElse type = "submit" OrElse type = "image" Then Continue For
            If (type = "checkbox" OrElse type = "radio") AndAlso Not input.Value.Contains("checked") Then Continue For
            form(name) = If(Attribute(input.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each area As Match In Regex.Matches(Html, "<textarea[^>]*name=""([^""]+)""[^>]*>(.*?)</textarea>", RegexOptions.Singleline)
            form(area.Groups(1).Value) = HttpUtility.HtmlDecode(area.Groups(2).Value)
        Next
        If Regex.IsMatch(Html, "<input[^>]*type=""submit""[^>]*name=""" & target & """") Then
            form(target) = "Save"
            form("__EVENTTARGET") = ""
        Else
            form("__EVENTTARGET") = target
        End If
        For i As Integer = 0 To changes.Length - 1 Step 2
            If changes(i + 1) Is Nothing Then form.Remove(changes(i)) Else form(changes(i)) = changes(i + 1)
        Next
        Dim response As HttpResponseMessage = Client.PostAsync(BaseUrl & PagePath(), New FormUrlEncodedContent(form)).Result
        Html = response.Content.ReadAsStringAsync.Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return Html
    End Function

    ''' <summary>Calls the page method with the JSON body as the page's script does; returns its answer "d".</summary>
    Public Function CallMethod(ByVal name As String, ByVal json As String) As JsonElement
        Dim content As New StringContent(json, System.Text.Encoding.UTF8, "application/json")
        Dim response As HttpResponseMessage = Client.PostAsync(BaseUrl & "/EMR/OPConsult.aspx/" & name, content).Result
        Dim body As String = response.Content.ReadAsStringAsync.Result
        Assert.True(response.IsSuccessStatusCode, body)
        Return JsonDocument.Parse(body).RootElement.GetProperty("d")
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, HttpUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function

    ''' <summary>The element of the last page with that id, from its opening tag to its closing one; Nothing when not rendered.</summary>
    Public Function Element(ByVal id As String) As String
        Dim open As Match = Regex.Match(Html, "<(\w+)[^>]*\sid=""" & id & """[^>]*>")
        If Not open.Success Then Return Nothing
        Dim tag As String = open.Groups(1).Value, depth As Integer = 1, at As Integer = open.Index + open.Length
        If open.Value.EndsWith("/>") OrElse tag = "input" OrElse tag = "img" Then Return open.Value
        For Each m As Match In New Regex("<(/?)" & tag & "\b[^>]*>").Matches(Html, at)
            depth += If(m.Groups(1).Value = "/", -1, 1)
            If depth = 0 Then Return Html.Substring(open.Index, m.Index + m.Length - open.Index)
        Next
        Return Html.Substring(open.Index)
    End Function

    ''' <summary>The text of the element, its tags taken out and white space folded.</summary>
    Public Function Text(ByVal id As String) As String
        Dim el As String = Element(id)
        If el Is Nothing Then Return Nothing
        Return HttpUtility.HtmlDecode(Regex.Replace(Regex.Replace(el, "<[^>]*>", " "), "\s+", " ")).Trim
    End Function

End Class
