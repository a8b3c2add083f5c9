''' <summary>
''' The served page over HTTP (bash serve, tests/data.sql loaded), signed in through the stand-in.
''' </summary>
Public Class PageTests
    ''' <summary>
    ''' The test's address; an unsigned request for it is sent to the sign-in page, and the sign-in
    ''' posts come back to it.
    ''' </summary>
    Const PageUrl = "http://localhost:8080/PharmacyStore_LevelSelection4.aspx"
    ''' <summary>
    ''' Quoted slashes in the format keep the separator a literal slash in any culture; the pattern
    ''' matches the value of both date boxes, so a count of two means both show the day the instance
    ''' was built.
    ''' </summary>
    ReadOnly TodayDates As New Regex($"value=""{Date.Now:dd'/'MM'/'yyyy}"" name=""txt(From|To)Date""")
    ''' <summary>
    ''' The cookie container keeps the session cookie, so a sign-in on this client carries over to
    ''' every later request it makes.
    ''' </summary>
    ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})

    Function Post(url As String, body As String) As String
        Return Client.PostAsync(url, New StringContent(body, Nothing, "application/x-www-form-urlencoded")).Result.Content.ReadAsStringAsync().Result
    End Function

    ''' <summary>Asks for the page, signs in where it is sent and gives the page it comes back to.</summary>
    Function SignIn() As String
        ' The GET follows the redirect, so the final request URI is the sign-in address with
        ' ReturnUrl; posting a user there redirects back, and the client follows that too.
        Return Post(Client.GetAsync(PageUrl).Result.RequestMessage.RequestUri.ToString(), "user=ann")
    End Function

    ''' <summary>A partial postback of the page by the button, with the dates and the ticked boxes.</summary>
    Function Postback(page As String, button As String, fromDate As String, toDate As String, ParamArray ticked As String()) As String
        ' Gathers the page's hidden double-underscore fields, such as the view state, with their
        ' values URL-escaped, so the server can restore the page the postback comes from.
        Dim fields = Regex.Matches(page, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""").Select(Function(m) m.Groups(1).Value + "=" + Uri.EscapeDataString(m.Groups(2).Value))
        ' Ticked boxes are sent as "on", as a browser does; __ASYNCPOST and the ScriptManager1
        ' value make this a partial postback of UpdatePanel1, and button=x names the clicked
        ' button.
        Return Post(PageUrl, String.Join("&", fields.Concat(ticked.Select(Function(name) name + "=on"))) +
                    $"&__ASYNCPOST=true&ScriptManager1=UpdatePanel1|{button}&{button}=x&txtFromDate={fromDate}&txtToDate={toDate}")
    End Function

    <Fact>
    Public Sub Open_ShowsTodayAndEveryRow()
        Dim page = SignIn()
        Assert.Equal(2, TodayDates.Matches(page).Count)
        Assert.Contains(">Analgesics<", page)
        Assert.Contains(">Antibiotics<", page)
        ' A long name is cut with "..." and kept whole in the title; a short one shows in full
        ' with an empty title.
        Assert.Contains("<td title='Amoxicillin And Clavulanate Potassium Tb'>Amoxicillin And Clavulanate...<", page)
        Assert.Contains("<td title=''>Paracetamol<", page)
    End Sub

    <Fact>
    Public Sub NotSignedIn_GoesToSignInAndBack()
        ' HttpUtility.UrlEncode writes the slash as lowercase %2f.
        Assert.EndsWith("/stubs/SignIn.aspx?ReturnUrl=%2fPharmacyStore_LevelSelection4.aspx", Client.GetAsync(PageUrl).Result.RequestMessage.RequestUri.ToString())
        Assert.Contains("txtFromDate", SignIn())
    End Sub

    <Fact>
    Public Sub Show_WarnsOnBadDatesAndNoCategory()
        Dim page = SignIn()
        Const DateWarning = "ShowError('Warning','Please select a valid date range..')"
        ' Read as dd/MM, the From text falls a month after the To text; the next call leaves To
        ' empty, and the last one ticks no box.
        Assert.Contains(DateWarning, Postback(page, "btnShow", "01/02/2026", "02/01/2026", "rptCategory$ctl00$chkRoWSelect"))
        Assert.Contains(DateWarning, Postback(page, "btnShow", "01/01/2026", "", "rptCategory$ctl00$chkRoWSelect"))
        Assert.Contains("ShowError('Warning','Please select atleast one category')", Postback(page, "btnShow", "01/01/2026", "01/01/2026"))
    End Sub

    <Fact>
    Public Sub Show_WithTicks_GivesNoWarningAndKeepsThem()
        Dim result = Postback(SignIn(), "btnShow", "02/01/2026", "01/02/2026", "rptCategory$ctl01$chkRoWSelect", "rptGeneric$ctl00$chkRoWSelectGeneric")
        Assert.DoesNotContain("ShowError", result)
        Assert.Contains("name=""rptCategory$ctl01$chkRoWSelect"" checked=""checked""", result)
        Assert.Contains("name=""rptGeneric$ctl00$chkRoWSelectGeneric"" checked=""checked""", result)
    End Sub

    <Fact>
    Public Sub Reset_RestoresTodayAndKeepsTicks()
        ' Reset puts today back in both boxes but leaves the ticked category as it was.
        Dim result = Postback(SignIn(), "btnReset", "01/01/2026", "02/01/2026", "rptCategory$ctl00$chkRoWSelect")
        Assert.Equal(2, TodayDates.Matches(result).Count)
        Assert.Contains("name=""rptCategory$ctl00$chkRoWSelect"" checked=""checked""", result)
    End Sub

    <Fact>
    Public Sub Browser_DatePickerSelectAllAndWarning()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--disable-component-update", "--disable-sync", "--no-first-run")
        Using browser As New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin"), options)
            ' FindElement then waits up to ten seconds for redirects and scripts before it fails.
            browser.Manage().Timeouts().ImplicitWait = TimeSpan.FromSeconds(10)
            browser.Navigate().GoToUrl(PageUrl)
            browser.FindElement(By.Name("user")).SendKeys("ann" + Keys.Enter)
            browser.FindElement(By.Id("chkSelectAll1")).Click()
            Assert.All(browser.FindElements(By.CssSelector("#tblCategory tbody input")), Sub(box) Assert.True(box.Selected))
            browser.FindElement(By.Id("txtFromDate")).Click()
            ' Found only once the date picker is open; otherwise the wait runs out and the test
            ' fails.
            browser.FindElement(By.CssSelector("#ui-datepicker-div .ui-datepicker-calendar"))
            Dim toDate = browser.FindElement(By.Id("txtToDate"))
            toDate.Clear()
            ' Escape closes the picker; the To date now lies before the From date.
            toDate.SendKeys("01/01/2000" + Keys.Escape)
            browser.FindElement(By.Id("btnShow")).Click()
            Assert.Contains("Please select a valid date range..", browser.FindElement(By.ClassName("ui-dialog")).Text)
        End Using
    End Sub
End Class
