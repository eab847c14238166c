''' <summary>
''' The page's client side in headless Chromium on the running site: the date pickers, the
''' mode links, ShowError, and View Previous and Back.
''' </summary>
<TestFixture>
Public Class BrowserTests
    ''' <summary>
    ''' Each test gets its own browser, created in OpenPage and quit in ClosePage.
    ''' </summary>
    Private _driver As ChromeDriver

    <SetUp>
    Public Sub OpenPage()
        ' The sample in-patient's entries are deleted first, so every test starts with the patient
        ' in and no pending entry.
        Database.ClearEntries()
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking", "--disable-component-update", "--disable-sync")
        _driver = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        _driver.Navigate().GoToUrl(PageClient.PageUrl)
        ' Without a session, the page sends the browser to the sign-in form. Entering a user code
        ' there leads back to the page, and the page counts as ready once the save button shows.
        _driver.FindElement(By.Name("UserCode")).SendKeys("nurse1" & Keys.Enter)
        WaitFor(Function() Find("btSave").Displayed)
    End Sub

    <TearDown>
    Public Sub ClosePage()
        _driver.Quit()
    End Sub

    Private Function Find(ByVal id As String) As IWebElement
        Return _driver.FindElement(By.Id(id))
    End Function

    ''' <summary>
    ''' Checks the condition every 100 ms for up to 10 seconds. A WebDriver error counts as not yet
    ''' true, and on timeout the test fails.
    ''' </summary>
    Private Sub WaitFor(ByVal condition As Func(Of Boolean))
        Dim until = DateTime.Now.AddSeconds(10)
        Do
            Try
                If condition() Then Return
            Catch ex As WebDriverException
                ' The element is not there yet, or a partial postback has just replaced it.
            End Try
            If DateTime.Now > until Then Assert.Fail("timed out")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    <Test>
    Public Sub DatePicker_FillsTheFieldInThePageFormat()
        ' The field opens with the current date and time in the page format. Everything from its
        ' third character on is kept, to check that picking a day changes only the day.
        Dim now = Find("txtDateTimePatientOut").GetAttribute("value")
        Find("txtDateTimePatientOut").Click()
        Dim picker As IWebElement = Nothing
        WaitFor(Function()
                    picker = _driver.FindElements(By.CssSelector(".xdsoft_datetimepicker")).FirstOrDefault(Function(e) e.Displayed)
                    Return picker IsNot Nothing
                End Function)
        Dim hour As String = Nothing
        WaitFor(Function()
                    ' Picks day 1 of the shown month. The other-month filter skips the
                    ' neighbouring-month days that the calendar also shows.
                    picker.FindElement(By.CssSelector(".xdsoft_date[data-date='1']:not(.xdsoft_other_month)")).Click()
                    Return True
                End Function)
        Assert.That(Find("txtDateTimePatientOut").GetAttribute("value"), [Is].EqualTo("01" & now.Substring(2)))
        WaitFor(Function()
                    ' Clicks the highlighted time and remembers its hour. Parsing the field back
                    ' with the page format checks the 12-hour text; for example, data-hour 14 must
                    ' be written as 02 ... PM.
                    Dim time = picker.FindElement(By.CssSelector(".xdsoft_time.xdsoft_current"))
                    hour = time.GetAttribute("data-hour")
                    time.Click()
                    Return True
                End Function)
        Dim value = Find("txtDateTimePatientOut").GetAttribute("value")
        StringAssert.IsMatch("^01/\d\d/\d{4} \d\d:\d\d:\d\d [AP]M$", value)
        Assert.That(DateTime.ParseExact(value, PageClient.DateFormat, New CultureInfo("en-US")).Hour.ToString(), [Is].EqualTo(hour))
    End Sub

    <Test>
    Public Sub PatientIn_ThenSave_ClosesThePendingEntry()
        Find("txtReasonOut").SendKeys("X-ray")
        Find("btSave").Click()
        ' With a reason but no location ticked, saving shows the location warning and stores
        ' nothing. The second save, with a box ticked, goes through.
        WaitFor(Function() Find("divShowError").Text = "Please Select a location")
        Find("ChkBxLstLocation_0").Click()
        Find("btSave").Click()
        WaitFor(Function() Find("div_patOut").Text.StartsWith("The patient is out"))
        Find("hrefIn").Click()
        Assert.That(Find("hdnPatInOut").GetAttribute("value"), [Is].EqualTo("I"))
        Dim reasonIn = Find("txtReasonIn")
        reasonIn.SendKeys("Back")
        Find("btSave").Click()
        ' The closed entry is checked in the database, polling until the postback has finished.
        WaitFor(Function() Database.Query("SELECT 1 FROM patient_shift_mast WHERE sm_ip_no = 'IP0001' AND sm_in_out_status = 'A'").Rows.Count = 1)
    End Sub

    <Test>
    Public Sub ViewPrevious_ThenBack_ShowsTheListAndARefreshedForm()
        Find("ViewButton").Click()
        Assert.That(Find("div_TrackingList").Displayed And Find("btnBack").Displayed, [Is].True)
        Assert.That(Find("div_trackingEntry").Displayed Or Find("btSave").Displayed, [Is].False)
        Dim reasonOut = Find("txtReasonOut")
        ' The value is changed only in the browser. After Back the form comes from the server
        ' again, and an empty reason shows the unsaved text was dropped.
        CType(_driver, IJavaScriptExecutor).ExecuteScript("arguments[0].value = 'not saved';", reasonOut)
        Find("btnBack").Click()
        WaitFor(Function() Find("txtReasonOut").GetAttribute("value") = "")
        Assert.That(Find("div_trackingEntry").Displayed And Find("btSave").Displayed, [Is].True)
        Assert.That(Find("div_TrackingList").Displayed, [Is].False)
    End Sub
End Class
