Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text
Imports System.Text.RegularExpressions
Imports Cylaza.Mediware.CAS.Domain

'The site that start.sh starts, asked over HTTP as the browser and the page's script ask it.
Public Class SiteTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test has its own client, cookies and
    ''' patient; the cookie container carries the session between one test's requests.
    ''' </summary>
    Private ReadOnly Client As HttpClient = NewClient(True)
    Private ReadOnly Visits As Integer()
    ''' <summary>
    ''' NewPatient fills Visits through its ByRef argument, newest visit first.
    ''' </summary>
    Private ReadOnly PtNo As String = NewPatient(Visits)

    Private Shared Function NewClient(ByVal followRedirects As Boolean) As HttpClient
        ' With followRedirects False a test sees a redirect itself instead of the page it leads
        ' to.
        Dim handler As New HttpClientHandler With {.CookieContainer = New CookieContainer, .AllowAutoRedirect = followRedirects}
        Return New HttpClient(handler) With {.BaseAddress = New Uri(ConfigurationManager.AppSettings("SiteUrl"))}
    End Function

    Private Sub SignIn()
        ' Sends hospital code HT to the sign-in page; the session cookie stays in Client, so the
        ' test's later requests are signed in.
        Client.GetStringAsync("Login.aspx?HoCode=HT").Wait()
    End Sub

    Private Function OpenPassport(ByVal query As String) As String
        SignIn()
        Return Client.GetStringAsync("EMR/DiabeticPassport.aspx?pt_no=" & PtNo & "&DoCode=TD1&" & query).Result
    End Function

    Private Function PageMethod(ByVal name As String, ByVal json As String, Optional ByVal visitor As HttpClient = Nothing) As String
        ' Posts JSON to an ASP.NET page method; the reply wraps the result as {"d":...} and is
        ' compared whole.
        Return If(visitor, Client).PostAsync("EMR/DiabeticPassport.aspx/" & name, New StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result
    End Function

    'The JSON of a save's paramData, the closing brace left for more arguments.
    Private Shared Function Details(ByVal records As String) As String
        ' Details("~TD3") gives {"paramData":{"DiabeticDetails":"~TD3"}, to which the caller adds
        ' "}" or a docode argument.
        Return "{""paramData"":{""DiabeticDetails"":""" & records & """}"
    End Function

    Private Function Field(ByVal html As String, ByVal visit As Integer) As String
        ' The input of the text row (ConfigSlNo(3)) for one visit; only attributes written before
        ' its id are in the match.
        Return Regex.Match(html, "<input[^>]*id='txt_" & ConfigSlNo(3) & "_" & visit & "'").Value
    End Function

    <Fact>
    Public Sub ThePassportShowsTheVisitsInForceWithLabsTicksEntriesAndReadOnlyColumns()
        Dim html As String = OpenPassport("Type=TST&EditVisit=1")
        ' Today's visit must be found, and before the one of 28 days ago.
        Dim today As Integer = html.IndexOf(DateTime.Today.ToString("dd/MM/yyyy") & "<br />")
        Assert.InRange(today, 1, html.IndexOf(DateTime.Today.AddDays(-28).ToString("dd/MM/yyyy") & "<br />"))
        ' TD2's visit is not expected, as TD1's settings list only TD3.
        Assert.DoesNotContain("Dr.Test Two", html)
        Assert.Contains("<td style='text-align:left;'>1.2</td>", html)
        ' Row 1 has field type F: the eGFR of a woman of 60 with weight 70 and creatinine 1.2.
        Assert.Contains("id='td_" & ConfigSlNo(1) & "_" & Visits(0) & "' >55.1</td>", html)
        Assert.Contains("<span class='checkmark'>", html)
        Assert.Contains("value='seen'", Field(html, Visits(0)))
        Assert.DoesNotContain("disabled", Field(html, Visits(0)))
        ' The text field is editable on TD1's own visit and disabled on TD3's.
        Assert.Contains("disabled='disabled'", Field(html, Visits(2)))
        Assert.Contains("id=""hdnAge"" type=""hidden"" value=""60""", html)
    End Sub

    <Fact>
    Public Sub ATypeWithNoSettingsSaysSo()
        ' No dp_config rows have type NONE.
        Assert.Contains("Diabetic Settings Not Found.", OpenPassport("Type=NONE"))
    End Sub

    <Fact>
    Public Sub TheDoctorListChecksTheDoctorsInTheSettings()
        Dim html As String = OpenPassport("Type=TST")
        Assert.Matches("checked='checked' class='chkDoctor' data-docode='TD3'", html)
        ' TD3, in TD1's settings, is checked; TD2's box has its id right before the class, so it
        ' has no checked attribute.
        Assert.Matches("id='chkDoctor\d+' class='chkDoctor' data-docode='TD2'", html)
    End Sub

    <Fact>
    Public Sub SaveDetailsInsertsNewEntriesThenUpdatesThem()
        SignIn()
        ' Record fields: config row, field type, value, visit, doctor, patient, DDN_SLNO; DDN_SLNO
        ' 0 makes both rows inserts, the date row with an empty value.
        Dim record As String = "," & Visits(1) & ",TD2," & PtNo & ","
        Assert.Equal("{""d"":""Success""}", PageMethod("SaveDetails", Details("~1,T,first" & record & "0~2,D," & record & "0") & "}"))
        Dim saved As DataTable = New OpConsultBLL().GetDiabeticPassportDetails("", PtNo)
        Dim text As DataRow = saved.Select("VSC_SLNO='" & Visits(1) & "' and DPN_SLNO=1")(0)
        Dim day As DataRow = saved.Select("VSC_SLNO='" & Visits(1) & "' and DPN_SLNO=2")(0)
        Assert.Equal("first", text("DDC_TEXTVALUE"))
        ' An empty date is stored as NULL.
        Assert.True(IsDBNull(day("DDD_DATEVALUE")))

        ' The inserted rows' DDN_SLNO turns these into updates; the date text is read day first.
        Assert.Equal("{""d"":""Success""}", PageMethod("SaveDetails", Details("~1,T,second" & record & text("DDN_SLNO") & "~2,D,01/02/2027" & record & day("DDN_SLNO")) & "}"))
        saved = New OpConsultBLL().GetDiabeticPassportDetails("", PtNo)
        ' The "seen" entry plus the two saved ones: the updates added no rows.
        Assert.Equal(3, saved.Rows.Count)
        Assert.Equal("second", saved.Select("DDN_SLNO=" & text("DDN_SLNO"))(0)("DDC_TEXTVALUE"))
        Assert.Equal(New DateTime(2027, 2, 1), saved.Select("DDN_SLNO=" & day("DDN_SLNO"))(0)("DDD_DATEVALUE"))
    End Sub

    <Fact>
    Public Sub SaveDoctorSettingsReplacesTheDoctorsList()
        SignIn()
        Assert.Equal("{""d"":""Success""}", PageMethod("SaveDoctorSettings", Details("~TD2~TD3") & ",""docode"":""TDX""}"))
        ' Each save deletes TDX's list before inserting, so only TD3 stays.
        Assert.Equal("{""d"":""Success""}", PageMethod("SaveDoctorSettings", Details("~TD3") & ",""docode"":""TDX""}"))
        Dim doctors As DataTable = New SettingsBLL().GetDiabeticPassportDoctorSettings("TDX")
        Assert.Equal({"TD3"}, doctors.Rows.Cast(Of DataRow)().Select(Function(r) r("DO_CODE").ToString()))
    End Sub

    <Fact>
    Public Sub SavedEntriesShowAfterTheReloadPostBack()
        Dim html As String = OpenPassport("Type=TST")
        Dim ddnSlNo As String = Regex.Match(Field(html, Visits(0)), "data-ddnslno='(\d+)'").Groups(1).Value
        Dim record As String = "~" & ConfigSlNo(3) & ",T,changed," & Visits(0) & ",TD1," & PtNo & "," & ddnSlNo
        Assert.Equal("{""d"":""Success""}", PageMethod("SaveDetails", Details(record) & "}"))
        Dim form As New Dictionary(Of String, String)
        ' The postback needs the page's hidden __ fields, whose values are HTML-encoded in the
        ' markup.
        For Each hidden As Match In Regex.Matches(html, "<input type=""hidden"" name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            form(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        ' Names btnLoad as the control that posted back, so the page reloads the passport.
        form("__EVENTTARGET") = "btnLoad"
        Dim url As String = "EMR/DiabeticPassport.aspx?pt_no=" & PtNo & "&DoCode=TD1&Type=TST"
        html = Client.PostAsync(url, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
        Assert.Contains("value='changed'", Field(html, Visits(0)))
    End Sub

    <Fact>
    Public Sub AVisitorWithoutASessionIsSentToSignInAndBack()
        Dim anonymous As HttpClient = NewClient(False)
        Dim response As HttpResponseMessage = anonymous.GetAsync("EMR/DiabeticPassport.aspx?pt_no=" & PtNo).Result
        ' Not following the redirect shows the session check's 302, whose body must not hold the
        ' passport table.
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.DoesNotContain("tbldiabetic", response.Content.ReadAsStringAsync().Result)
        Dim record As String = "~" & ConfigSlNo(3) & ",T,anonymous," & Visits(1) & ",TD2," & PtNo & ",0"
        Assert.Equal("{""d"":""Session Expired""}", PageMethod("SaveDetails", Details(record) & "}", anonymous))
        Assert.Equal("{""d"":""Session Expired""}", PageMethod("SaveDoctorSettings", Details("~TD2") & ",""docode"":""" & PtNo & """}", anonymous))
        ' Neither method stored anything: the patient keeps only the "seen" entry, and PtNo,
        ' unique to this test, has no settings as a doctor code.
        Assert.Equal(1, New OpConsultBLL().GetDiabeticPassportDetails("", PtNo).Rows.Count)
        Assert.Equal(0, New SettingsBLL().GetDiabeticPassportDoctorSettings(PtNo).Rows.Count)
        response = anonymous.GetAsync(response.Headers.Location.OriginalString & "&HoCode=HT").Result
        ' Signing in through the redirect's Location sends the visitor back to the page first
        ' asked for.
        Assert.Equal("/EMR/DiabeticPassport.aspx?pt_no=" & PtNo, response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub PageMethodsAnswerAndMistakesAreLogged()
        SignIn()
        Assert.Equal("{""d"":""55.1""}", PageMethod("CalculateEGFR", "{""serum"":1.2,""age"":60,""Sex"":""F"",""Weight"":""70""}"))
        Assert.Equal("{""d"":""Error""}", PageMethod("SaveDoctorSettings", "{""paramData"":{},""docode"":""" & PtNo & """}"))
        Dim log As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("SiteLogFile")))
        ' An empty paramData makes the save fail: the reply is "Error", and the file named by
        ' SiteLogFile logs the method, the exception and the path.
        Assert.Matches("Method : SaveDoctorSettings , Exception: .*Exception Path : /EMR/DiabeticPassport.aspx/SaveDoctorSettings", log)
    End Sub
End Class
