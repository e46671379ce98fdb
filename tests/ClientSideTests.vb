Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome

' The page's client side in headless Chromium (Debian's chromium and chromium-driver), against the started site.
Public Class ClientSideTests
    Private Browser As ChromeDriver
    Private Doctor As String

    <SetUp>
    Public Sub SignInAndOpenAVisit()
        Dim Options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        ' Headless with no sandbox and no GPU so that it runs without a display; the other flags
        ' stop Chromium's own background traffic.
        Options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--no-first-run", "--disable-background-networking", "--disable-component-update", "--disable-sync")
        Browser = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin"), Options)
        Doctor = NewCode("D")
        Dim Page As String = "/EMR/SocialComplaintExam.aspx?Type=7&DoCode=" & Doctor & "&pt_no=" & NewCode("P") & "&VisitNo=1&VisitDate=15/12/2026"
        ' The sign-in page sets the session and redirects to ReturnUrl, so the browser ends on the
        ' page already signed in; the page address is escaped because it carries a query of its
        ' own.
        Browser.Navigate().GoToUrl(PageClient.Site & "/SignIn.aspx?UserCode=USER1&DoCode=" & Doctor & "&ReturnUrl=" & Uri.EscapeDataString(Page))
    End Sub

    <TearDown>
    Public Sub CloseTheBrowser()
        Browser.Quit()
    End Sub

    Private Function Find(Css As String) As IWebElement
        Return Browser.FindElement(By.CssSelector(Css))
    End Function

    ' Waits for the answer to a postback, which replaces the elements it finds.
    Private Sub WaitUntil(Done As Func(Of Boolean))
        ' Polls every 100 ms for at most ten seconds.
        Dim Deadline As Date = Date.Now.AddSeconds(10)
        Do
            Try
                ' Stale elements replaced by the postback and an alert not yet shown both raise
                ' WebDriverException, which only means the check is tried again.
                If Done() Then Return
            Catch ex As WebDriverException
            End Try
            If Date.Now > Deadline Then Assert.Fail("The page did not answer.")
            Threading.Thread.Sleep(100)
        Loop
    End Sub

    Private Function Rows() As String
        ' Joins the texts of the row labels with commas, for example "Drugs,Yoga" for two rows.
        Return String.Join(",", Browser.FindElements(By.CssSelector("span[id*=lblItem]")).Select(Function(e) e.Text))
    End Function

    Private Function Message() As String
        Dim Text As String = Nothing
        WaitUntil(Function()
                      Dim Alert As IAlert = Browser.SwitchTo().Alert()
                      Text = Alert.Text
                      ' Accepting the alert lets the page go on to its next step.
                      Alert.Accept()
                      Return True
                  End Function)
        Return Text
    End Function

    <Test>
    Public Sub TypingAHabitInTheFooter_AddsIt_AnEmptyNameWarns_SaveSucceeds()
        Find("input[id$=txtFootDesc]").SendKeys("Drugs")
        Find("input[id$=imgAdd]").Click()
        WaitUntil(Function() Rows() = "Drugs")
        ' A typed name that matches an existing item also ticks that item in the check list.
        Assert.That(Find("#chkItems input[value='" & ItemNo("Drugs") & "']").Selected)
        Find("input[id$=txtFootDesc]").SendKeys("Yoga")
        Find("input[id$=txtFootPeriod]").SendKeys("2x")
        ' With one row in the grid the footer is control block ctl02; after the add, the same
        ' ctl02 names the new Yoga row, whose period reads 2 for the typed 2x.
        Find("select[id*=ctl02_cmbPeriodType] option[value='3']").Click()
        Find("input[id$=imgAdd]").Click()
        WaitUntil(Function() Rows() = "Drugs,Yoga")
        Assert.That(Find("input[id*=ctl02_txtPeriod]").GetAttribute("value"), [Is].EqualTo("2"))
        ' Add with the footer name now empty must warn instead of adding a row.
        Find("input[id$=imgAdd]").Click()
        Assert.That(Message(), [Is].EqualTo("Warning: Enter Habit Name"))
        Find("#btSave").Click()
        Assert.That(Message(), [Is].EqualTo("Saved successfully."))
    End Sub

    <Test>
    Public Sub ManageFavourites_ShowsTheBox_ItsCloseImageHidesIt_DoneReloadsTheList()
        Assert.That(Find("#divFavDefaultDiv").Displayed, [Is].False)
        Find("#btnMangeFav").Click()
        Assert.That(Find("#divFavDefaultDiv").Displayed)
        ' A natural width above 0 shows that the close image actually loaded.
        Assert.That(Browser.ExecuteScript("return document.getElementById('imgFav_Del_Close').naturalWidth"), [Is].GreaterThan(0))
        Find("#imgFav_Del_Close").Click()
        Assert.That(Find("#divFavDefaultDiv").Displayed, [Is].False)
        ' The favourite is added behind the page's back, so only the reload done by Done can show
        ' it.
        AddFavourite(Doctor, "Exercise")
        Find("#btnMangeFav").Click()
        Find("#btnFavClose").Click()
        WaitUntil(Function() Find("#chkItems").Text = "Exercise")
    End Sub
End Class
