''' <summary>The settings page's jobs, through the site that site.sh starts, as a browser uses it.</summary>
Public Class SettingsPageTests
    Private Const Site = "http://127.0.0.1:8080"
    ' Hospital codes of this run, so that each test starts with nothing stored.
    Private Shared ReadOnly RunId As String = Date.Now.Ticks.ToString().Substring(6)

    Private Shared Function SignIn(hospital As String) As HttpClient
        ' The cookie container keeps the session cookie, so every later request made through this
        ' client shares the Session("hocode") that the sign-in sets.
        Dim client As New HttpClient(New HttpClientHandler With {.CookieContainer = New Net.CookieContainer})
        ' The sign-in redirects to the settings page and HttpClient follows it, so this already
        ' renders the page once. Wait blocks until the session exists.
        client.GetStringAsync(Site & "/SignIn.axd?hocode=" & hospital & RunId).Wait()
        Return client
    End Function

    Private Shared Function Open(client As HttpClient) As String
        Return client.GetStringAsync(Site & "/CareDesk/CDSettings.aspx").Result
    End Function

    Private Shared Function Field(html As String, pattern As String) As String
        ' When the pattern does not match, Groups(1).Value is "", so a missing heading value,
        ' selected option or box yields an empty field instead of an error.
        Return Net.WebUtility.HtmlDecode(Regex.Match(html, pattern).Groups(1).Value)
    End Function

    ''' <summary>The form as the page shows it: headings, selected pain scale, checked boxes.</summary>
    Private Shared Function Shown(html As String) As String
        ' Only checkboxes whose tag carries a checked attribute are collected, in page order, and
        ' are joined later with commas.
        Dim boxes = From m As Match In Regex.Matches(html, "name=""(chk\w+)""[^>]*checked") Select m.Groups(1).Value
        ' The four parts are joined with "|". With nothing stored, every Field is "" and no box is
        ' checked, so the result is "|||", as the defaults test expects.
        Return String.Join("|", Field(html, "name=""txtMedHistHead""[^>]*value=""([^""]*)"), Field(html, "name=""txtPastMedHead""[^>]*value=""([^""]*)"),
                           Field(html, "selected=""selected"" value=""(\w)"), String.Join(",", boxes))
    End Function

    ''' <summary>Opens the page and posts it back as the Save button's async postback in UpdatePanel3 does.</summary>
    Private Shared Function Save(client As HttpClient, heading As String, pain As String, ParamArray boxes As String()) As String
        ' A fresh GET supplies the current __VIEWSTATE and __EVENTVALIDATION, which the postback
        ' must echo back for the page to accept the event.
        Dim html = Open(client)
        Dim form As New Dictionary(Of String, String) From {
            {"ScriptManager1", "UpdatePanel3|btnSettingSave"}, {"__EVENTTARGET", "btnSettingSave"}, {"__EVENTARGUMENT", ""}, {"__ASYNCPOST", "true"},
            {"__VIEWSTATE", Field(html, "id=""__VIEWSTATE"" value=""([^""]*)")}, {"__EVENTVALIDATION", Field(html, "id=""__EVENTVALIDATION"" value=""([^""]*)")},
            {"txtMedHistHead", heading}, {"txtPastMedHead", "Past " & heading}, {"selectPain", pain}}
        ' Boxes not listed are left out of the form, as a browser leaves out unchecked boxes.
        ' Save(client, "Second", "U") therefore clears all three boxes.
        For Each box In boxes
            form(box) = "on"
        Next
        Dim request As New HttpRequestMessage(HttpMethod.Post, Site & "/CareDesk/CDSettings.aspx") With {.Content = New FormUrlEncodedContent(form)}
        ' This header, together with the ScriptManager1 field, makes the page answer with a
        ' partial-rendering delta. Scripts registered through RunScript appear in that delta,
        ' which is why the tests search it for ShowSuccess() or ShowError(...).
        request.Headers.Add("X-MicrosoftAjax", "Delta=true")
        Return client.SendAsync(request).Result.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub OpeningWithoutSignInEndsAtSignIn()
        ' HttpClient follows the redirect from CheckSession, so RequestMessage holds the final URI
        ' rather than the page that was asked for.
        Dim response = New HttpClient().GetAsync(Site & "/CareDesk/CDSettings.aspx").Result
        Assert.Equal("/SignIn.axd", response.RequestMessage.RequestUri.AbsolutePath)
    End Sub

    <Fact>
    Public Sub SavedSettingsOpenAsSavedWhileOtherHospitalsKeepTheirs()
        Dim other = SignIn("B")
        ' Hospital B is saved first, so the last assertion shows that saving hospital A left B's
        ' row untouched.
        Save(other, "Other", "U", "chkBlockAssessmentEdit")
        Dim client = SignIn("A")
        Assert.Contains("ShowSuccess()", Save(client, "Dr's notes", "W", "chkShowSignificantData", "chkShowOPResult"))
        Assert.Equal("Dr's notes|Past Dr's notes|W|chkShowSignificantData,chkShowOPResult", Shown(Open(client)))
        Assert.Equal("Other|Past Other|U|chkBlockAssessmentEdit", Shown(Open(other)))
    End Sub

    <Fact>
    Public Sub NothingStoredGivesDefaultsAndASecondSaveReplacesTheFirst()
        Dim client = SignIn("C")
        ' Before any save, C's row does not exist, so the page shows the Dto defaults.
        Assert.Equal("|||", Shown(Open(client)))
        Save(client, "First", "W", "chkShowSignificantData", "chkBlockAssessmentEdit", "chkShowOPResult")
        Save(client, "Second", "U")
        Assert.Equal("Second|Past Second|U|", Shown(Open(client)))
    End Sub

    <Fact>
    Public Sub RefusedSaveShowsErrorAndIsLogged()
        Dim log = IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        ' The line count is taken before the save because the log file is shared between runs. The
        ' test then expects exactly one new line.
        Dim before = If(IO.File.Exists(log), IO.File.ReadAllLines(log).Length, 0)
        Assert.Contains("ShowError('Error','Error while saving');", Save(SignIn("D"), New String("x"c, 101), "U"))
        Dim lines = IO.File.ReadAllLines(log)
        Assert.Equal(before + 1, lines.Length)
        Assert.Contains("Method : SaveCRSettings", lines.Last())
    End Sub

    ''' <summary>In Chromium: the save message is hidden until Save succeeds, and Close closes the window without posting.</summary>
    <Fact>
    Public Sub SaveShowsMessageAndCloseClosesWithoutPosting()
        ' The script polls every 100 ms until the Save button exists. It records whether the
        ' message is visible, which should be false. It saves, waits until the message appears,
        ' records a submit if one happens, clicks Close, and one second later records w.closed.
        ' The title "false,true" therefore means the message was hidden at first, nothing was
        ' posted, and the window was closed.
        Dim script = "var w=open('" & Site & "/SignIn.axd?hocode=E" & RunId & "'),r=[];function until(c,f){c()?f():setTimeout(function(){until(c,f)},100)}" &
            "until(function(){return w.document.getElementById('btnSettingSave')},function(){var d=w.document,m=d.getElementById('divSaveMessage');" &
            "r.push(m.offsetHeight>0);d.getElementById('btnSettingSave').click();until(function(){return m.offsetHeight>0},function(){" &
            "d.forms[0].addEventListener('submit',function(){r.push('posted')});d.getElementById('btnSettingClose').click();" &
            "setTimeout(function(){r.push(w.closed);document.title=r.join()},1000)})})"
        ' --disable-popup-blocking lets open() work, and --disable-web-security lets the data:
        ' page read the opened window's document. --virtual-time-budget lets the timers run before
        ' --dump-dom prints the final DOM. A user-data-dir specific to this run keeps the profile
        ' fresh.
        Dim chromium = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("chromium",
            "--headless --no-sandbox --disable-gpu --disable-quic --no-first-run --disable-background-networking --disable-component-update --disable-sync " &
            "--disable-popup-blocking --disable-web-security --disable-site-isolation-trials --virtual-time-budget=30000 --dump-dom --user-data-dir=" & IO.Path.Combine(IO.Path.GetTempPath(), "chromium" & RunId) &
            " ""data:text/html,<script>" & Uri.EscapeDataString(script) & "</script>""") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Assert.Contains("<title>false,true</title>", chromium.StandardOutput.ReadToEnd())
    End Sub
End Class
