Imports System.IO

' The page driven over HTTP against the started site and its database.
Public Class SocialHistoryTests
    Private Page As PageClient
    Private Patient, Doctor, Visit As String
    ''' <summary>
    ''' Other visits are dated from this value, so they always fall before the ones of today.
    ''' </summary>
    Private ReadOnly LastWeek As Date = Date.Today.AddDays(-7)

    <SetUp>
    Public Sub SignIn()
        Patient = NewCode("P")
        Doctor = NewCode("D")
        Visit = NewCode("V")
        Page = New PageClient
        Page.SignIn("USER1", Doctor)
    End Sub

    ''' <summary>
    ''' Every test opens the habit page (Type 7) for its own doctor, patient and visit; Extra
    ''' appends further query options.
    ''' </summary>
    Private Function PageUrl(Optional Extra As String = "") As String
        Return "/EMR/SocialComplaintExam.aspx?Type=7&DoCode=" & Doctor & "&pt_no=" & Patient & "&VisitNo=" & Visit & "&VisitDate=15/12/2026" & Extra
    End Function

    ''' <summary>
    ''' By default this gives one string for all rows of the visit, each as description, period,
    ''' period type and Yes flag, joined with commas in ecn_slno order; a Column argument replaces
    ''' that, for example count(*).
    ''' </summary>
    Private Function Saved(Optional Column As String = "string_agg(description || ' ' || period || ' ' || periodtype || ' ' || useyes, ', ' ORDER BY ecn_slno)") As Object
        Return Query("SELECT " & Column & " FROM emr_complaint e JOIN op_consultation c ON c.opn_key = e.opn_key WHERE c.visit_slno = @visit", "visit", Visit)
    End Function

    <Test>
    Public Sub OpeningAVisit_ShowsItsHabitsTickedInTheCheckList()
        AddVisit(Patient, Visit, Doctor, Date.Today, "Smoking", 2, 5)
        Page.Open(PageUrl())
        ' With no favourites for this doctor, the list falls back to every item of the type.
        StringAssert.Contains("No Items in your favourites. Shown all items.", Page.Html)
        Assert.That(Page.CheckList().Count, [Is].EqualTo(6))
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking"}))
        Assert.That(Page.Ticked(), [Is].EqualTo({"Smoking"}))
        Dim Fields As Dictionary(Of String, String) = Page.FormFields()
        ' The stored period 2 and period type 5 come back in row 0's fields.
        Assert.That(Fields(Page.RowField(0, "txtPeriod")), [Is].EqualTo("2"))
        Assert.That(Fields(Page.RowField(0, "cmbPeriodType")), [Is].EqualTo("5"))
    End Sub

    <Test>
    Public Sub AConsultationThatIsNotEditable_OpensReadOnly()
        Const DisableScript As String = "$('input, select,  textarea').attr('disabled','disabled');"
        Dim Key As Integer = AddVisit(Patient, Visit, Doctor, Date.Today, "Smoking", 0, 0)
        Page.Open(PageUrl())
        ' The disable script appears only once the consultation is marked not editable, while its
        ' rows still show.
        StringAssert.DoesNotContain(DisableScript, Page.Html)
        Query("UPDATE op_consultation SET editable = 'N' WHERE opn_key = @key", "key", Key)
        Page.Open(PageUrl())
        StringAssert.Contains(DisableScript, Page.Html)
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking"}))
    End Sub

    <Test>
    Public Sub TickingAndUntickingAHabit_AddsAndRemovesItsRow_OtherRowsKeepTheirEdits()
        Page.Open(PageUrl())
        Page.Tick("Smoking", True)
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking"}))
        ' Edits to row 0 travel with the tick's postback, as the browser would post them, and must
        ' survive the adding of the new row.
        Page.Tick("Alcohol", True, Page.RowField(0, "txtPeriod"), "3", Page.RowField(0, "cmbPeriodType"), "2", Page.RowField(0, "txtDetails"), "ten a day")
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking", "Alcohol"}))
        ' Unticking Smoking drops its row, so Alcohol becomes row 0 and keeps its edits.
        Page.Tick("Smoking", False)
        Assert.That(Page.GridRows(), [Is].EqualTo({"Alcohol"}))
        Page.Tick("Drugs", True, Page.RowField(0, "txtDetails"), "weekends")
        Assert.That(Page.GridRows(), [Is].EqualTo({"Alcohol", "Drugs"}))
        Assert.That(Page.Ticked(), [Is].EquivalentTo({"Alcohol", "Drugs"}))
        Assert.That(Page.FormFields()(Page.RowField(0, "txtDetails")), [Is].EqualTo("weekends"))
        ' A row left with neither No nor Yes keeps its period open
        Page.Tick("Smoking", True, Page.RowField(0, "chkYes"), Nothing)
        For Each Field As String In {"txtPeriod", "cmbPeriodType"}
            ' Does.Contain(Field) fails on an empty match, so a missing tag cannot pass the check
            ' for disabled.
            Dim Tag As String = Regex.Match(Page.Html, "<\w+ name=""" & Regex.Escape(Page.RowField(0, Field)) & """[^>]*>").Value
            Assert.That(Tag, Does.Contain(Field).And.Not.Contain("disabled"))
        Next
    End Sub

    <Test>
    Public Sub AddingAHabitInTheFooter_AddsItsRow()
        Page.Open(PageUrl())
        ' Serial 0 marks a freely typed name, while the serial given for Drugs ties its row to the
        ' check list, so only Drugs gets ticked.
        Page.ClickImage(Page.FooterField("imgAdd"), Page.FooterField("txtFootDesc"), "Yoga", Page.FooterField("txtFootItemSerial"), "0",
                        Page.FooterField("txtFootPeriod"), "1", Page.FooterField("cmbPeriodType"), "3")
        Page.ClickImage(Page.FooterField("imgAdd"), Page.FooterField("txtFootDesc"), "Drugs", Page.FooterField("txtFootItemSerial"), ItemNo("Drugs"),
                        Page.FooterField("chkNo"), "on")
        Assert.That(Page.GridRows(), [Is].EqualTo({"Yoga", "Drugs"}))
        Assert.That(Page.Ticked(), [Is].EqualTo({"Drugs"}))
        Dim Fields As Dictionary(Of String, String) = Page.FormFields()
        Assert.That(Fields(Page.RowField(0, "txtItemSlno")), [Is].EqualTo("0"))
        Assert.That(Fields.ContainsKey(Page.RowField(0, "chkYes")), "neither No nor Yes ticked: a Yes")
        Assert.That(Fields(Page.RowField(0, "cmbPeriodType")), [Is].EqualTo("3"))
        ' Drugs was posted with No ticked, so only No stays on.
        Assert.That(Fields.ContainsKey(Page.RowField(1, "chkNo")) And Not Fields.ContainsKey(Page.RowField(1, "chkYes")))
    End Sub

    <Test>
    Public Sub DeletingARow_RemovesIt_RenumbersTheRest_UnticksItsItem()
        AddVisit(Patient, Visit, Doctor, Date.Today, "Smoking", 0, 0, "Alcohol", 0, 0, "Drugs", 0, 0)
        Page.Open(PageUrl())
        ' Deletes the middle row, Alcohol.
        Page.ClickImage(Page.RowField(1, "imgDelete"))
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking", "Drugs"}))
        Assert.That(Page.Ticked(), [Is].EquivalentTo({"Smoking", "Drugs"}))
        ' Serial numbers are renumbered from 1, so Drugs, now second, reads 2.
        Assert.That(Page.FormFields()(Page.RowField(1, "txtSlno")), [Is].EqualTo("2"))
    End Sub

    <Test>
    Public Sub SaveAndContinue_StoresTheRowsAndGoesToTheNextPage()
        Page.Open(PageUrl())
        Page.Tick("Smoking", True)
        ' The details go to remarks and the period and its type go to their own columns; useyes is
        ' stored as 1 although only the tick was made.
        Page.PostBack("btSave", Page.RowField(0, "txtPeriod"), "2", Page.RowField(0, "cmbPeriodType"), "4", Page.RowField(0, "txtDetails"), "since school")
        ' The success script chains the move to the next page; with SinglePage=Y the page closes
        ' instead, as a later test shows.
        StringAssert.Contains("ShowSuccess();NextPage();", Page.Html)
        Assert.That(Saved(), [Is].EqualTo("Smoking 2 4 1"))
        ' The consultation takes its user from the session, its doctor from DoCode and its date
        ' from the day-first VisitDate.
        Assert.That(Saved("c.user_code || ' ' || c.doctor_code || ' ' || c.visit_date || ' ' || e.remarks"), [Is].EqualTo("USER1 " & Doctor & " 2026-12-15 since school"))
        Page.Open(PageUrl())
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking"}))
    End Sub

    ' The favourites box's server side; its client side is in ClientSideTests
    <Test>
    Public Sub FavouritesDone_ReloadsTheCheckListFromTheFavourites()
        Page.Open(PageUrl())
        AddFavourite(Doctor, "Exercise")
        ' btnFavClose is the box's Done button; posting it rebuilds the list from the favourite
        ' added above.
        Page.PostBack("btnFavClose")
        StringAssert.Contains("Items shown from your favourites.", Page.Html)
        Assert.That(Page.CheckList().Select(Function(i) i.Item1), [Is].EqualTo({"Exercise"}))
    End Sub

    <Test>
    Public Sub CheckList_ShowsTheFavouritesOfTheSignedInDoctor_ElseAllItems_ElseNone()
        AddFavourite(Doctor, "Smoking")
        AddFavourite(Doctor, "Alcohol")
        Page.Open(PageUrl())
        StringAssert.Contains("Items shown from your favourites.", Page.Html)
        Assert.That(Page.CheckList().Select(Function(i) i.Item1), [Is].EqualTo({"Alcohol", "Smoking"}))
        ' A type with no items at all gives the empty message and an empty list.
        Page.Open(PageUrl().Replace("Type=7", "Type=99"))
        StringAssert.Contains("No Items added.", Page.Html)
        Assert.That(Page.CheckList(), [Is].Empty)
    End Sub

    <Test>
    Public Sub AVisitWithoutHabits_OffersThePreviousVisitsHabitsWhoseSettingSaysLoadPrevious()
        AddFavourite(Doctor, "Smoking", LoadPrevious:="Y")
        AddFavourite(Doctor, "Alcohol", LoadPrevious:="N")
        ' Visits by other doctors still count as previous ones, since the lookup goes by patient
        ' only.
        AddVisit(Patient, NewCode("V"), NewCode("D"), LastWeek.AddDays(-7), "Drugs", 0, 0)
        ' The latest previous visit holds Smoking, Alcohol and Yoga; only Smoking's setting says
        ' load previous, so only Smoking is offered, and the older Drugs visit is passed over.
        AddVisit(Patient, NewCode("V"), NewCode("D"), LastWeek, "Smoking", 3, 2, "Alcohol", 0, 0, "Yoga", 0, 0)
        Page.Open(PageUrl())
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking"}))
        ' Once the visit has habits of its own, the previous visit is no longer consulted.
        AddVisit(Patient, Visit, Doctor, Date.Today, "Alcohol", 0, 0)
        Page.Open(PageUrl())
        Assert.That(Page.GridRows(), [Is].EqualTo({"Alcohol"}), "the visit's own habits only")
    End Sub

    Private Function DetailsClass(Row As Integer) As String
        ' Reads the class attribute that follows the details box of the given row in its tag.
        Return Regex.Match(Page.Html, "name=""" & Regex.Escape(Page.RowField(Row, "txtDetails")) & """[^>]*class=""([^""]*)""").Groups(1).Value
    End Function

    <Test>
    Public Sub DetailsOfAnItemTheDoctorMarkedMandatory_CarryTheClassMandatory()
        AddFavourite(Doctor, "Smoking", Mandatory:="Y")
        AddFavourite(Doctor, "Alcohol")
        AddVisit(Patient, Visit, Doctor, Date.Today, "Smoking", 0, 0, "Alcohol", 0, 0)
        Page.Open(PageUrl())
        Assert.That(DetailsClass(0), [Is].EqualTo("Dictionary Mandatory"))
        Assert.That(DetailsClass(1), [Is].EqualTo("Dictionary"))
        ' Removing Alcohol must not move the mandatory class off Smoking.
        Page.Tick("Alcohol", False)
        Assert.That(DetailsClass(0), [Is].EqualTo("Dictionary Mandatory"))
    End Sub

    <Test>
    Public Sub PreviousEntries_ListTheOtherVisitsHabitsWithThePeriodUnitInWords()
        Page.Open(PageUrl())
        ' With no other visit, the previous-entries block is not rendered at all.
        StringAssert.DoesNotContain("divPrevious_Entries", Page.Html)
        AddVisit(Patient, Visit, Doctor, Date.Today, "Drugs", 0, 0)
        ' The other visit spans period types 1 to 5 plus one 0; today's Drugs belongs to the
        ' current visit and must stay out.
        AddVisit(Patient, NewCode("V"), Doctor, LastWeek, "Smoking", 1, 1, "Alcohol", 2, 2, "Tobacco Chewing", 3, 3, "Exercise", 4, 4, "Yoga", 5, 5, "Coffee / Tea", 0, 0)
        Page.Open(PageUrl())
        Dim Entries As String = Page.Html.Substring(Page.Html.IndexOf("divPrevious_Entries"))
        StringAssert.DoesNotContain("Drugs", Entries)
        Dim Words As String = String.Join(" ", Regex.Matches(Entries, "_lblItem[^""]*"">([^<]*)<").Cast(Of Match).Select(Function(m) m.Groups(1).Value))
        ' There is one word per entry, in entry order, for units 1 to 5; unit 0 gives an empty
        ' word, hence the trailing space.
        Assert.That(Words, [Is].EqualTo("Hour Day Week Month Year "))
    End Sub

    <Test>
    Public Sub Save_ReplacesTheVisitsRowsOfItsConsultation()
        AddVisit(Patient, Visit, Doctor, Date.Today, "Smoking", 0, 0, "Alcohol", 0, 0)
        Page.Open(PageUrl())
        Page.ClickImage(Page.RowField(0, "imgDelete"))
        ' The remaining Alcohol row is saved with No instead of Yes, which stores useyes 0.
        Page.PostBack("btSave", Page.RowField(0, "chkYes"), Nothing, Page.RowField(0, "chkNo"), "on")
        Assert.That(Saved(), [Is].EqualTo("Alcohol 0 0 0"))
        ' The save reuses the consultation that AddVisit made instead of adding another.
        Assert.That(Query("SELECT count(*) FROM op_consultation WHERE visit_slno = @visit", "visit", Visit), [Is].EqualTo(1))
        ' With SinglePage=Y, the success script closes the window instead of moving on.
        Page.Open(PageUrl() & "&SinglePage=Y")
        Page.ClickImage(Page.RowField(0, "imgDelete"))
        Page.PostBack("btSave")
        StringAssert.Contains("ShowSuccess();CloseWindow();", Page.Html)
        ' Saving an empty grid removes the last stored row.
        Assert.That(Saved("count(*)"), [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub Add_WarnsOfAnEmptyNameAndOfAHabitAlreadyAdded()
        Page.Open(PageUrl())
        Page.Tick("Smoking", True)
        ' An empty footer name warns without posting a row.
        Page.ClickImage(Page.FooterField("imgAdd"), Page.FooterField("txtFootDesc"), "")
        StringAssert.Contains("ShowError('Warning','Enter Habit Name');", Page.Html)
        ' Adding by name a habit that is already ticked is refused, which leaves one Smoking row.
        Page.ClickImage(Page.FooterField("imgAdd"), Page.FooterField("txtFootDesc"), "Smoking", Page.FooterField("txtFootItemSerial"), ItemNo("Smoking"))
        StringAssert.Contains("ShowError('Warning','Habit already added.');", Page.Html)
        Assert.That(Page.GridRows(), [Is].EqualTo({"Smoking"}))
    End Sub

    <Test>
    Public Sub Save_WarnsOfNoData_APeriodWithoutItsType_AndFailsOnABadVisitDate()
        Page.Open(PageUrl())
        ' An empty grid warns before anything is stored.
        Page.PostBack("btSave")
        StringAssert.Contains("ShowError('Warning','No Data To Save.');", Page.Html)
        Page.Tick("Smoking", True)
        Page.PostBack("btSave", Page.RowField(0, "txtPeriod"), "2")
        StringAssert.Contains("ShowError('Warning','Period type cannot be blank.');", Page.Html)
        ' An ISO-style visit date does not parse as the page expects, so the save fails and
        ' nothing is stored.
        Page.Open(PageUrl().Replace("15/12/2026", "2026-12-15"))
        Page.Tick("Smoking", True)
        Page.PostBack("btSave")
        StringAssert.Contains("ShowError('Error','Failed to Save Habit.');", Page.Html)
        Assert.That(Saved("count(*)"), [Is].EqualTo(0))
        ' The page logs into src/App_Data, which is found from the test directory two levels up.
        Dim Log As String = File.ReadAllText(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "src", "App_Data", "ErrorLog.txt"))
        ' The log line carries the message and the request path with its query.
        StringAssert.Contains("Invalid Visit Date Exception Path : " & PageUrl().Replace("15/12/2026", "2026-12-15"), Log)
    End Sub

    <Test>
    Public Sub WithoutASession_TheRequestGoesToSignIn_WhichReturnsToThePage()
        Dim Stranger As New PageClient
        ' A client without a session cookie is redirected to the sign-in page.
        Stranger.Open(PageUrl())
        Assert.That(Stranger.Url.AbsolutePath, [Is].EqualTo("/SignIn.aspx"))
        ' The URL still carries ReturnUrl, so signing in there sends the client back to the page
        ' itself.
        Stranger.Open(Stranger.Url.PathAndQuery & "&UserCode=USER2&DoCode=" & Doctor)
        Assert.That(Stranger.Url.PathAndQuery, [Is].EqualTo(PageUrl()))
        StringAssert.Contains("Social History", Stranger.Html)
    End Sub
End Class
