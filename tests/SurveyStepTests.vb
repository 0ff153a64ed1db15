''' <summary>
''' The survey step's jobs, run against the site as a visitor's browser uses it, on the data in
''' src/App_Data/Survey.xml.
''' </summary>
Public Class SurveyStepTests

    ''' <summary>
    ''' With signIn, signin.axd must answer with a redirect to /survey2.aspx; the client follows no
    ''' redirects, so step 2 is then opened by hand.
    ''' </summary>
    Private Shared Function FirstVisit(ByVal userAgent As String, Optional ByVal signIn As String = Nothing) As Visitor
        Dim visitor As New Visitor(userAgent)
        If signIn IsNot Nothing Then
            visitor.Open("signin.axd?" & signIn)
            Assert.Equal("/survey2.aspx", visitor.Response.Headers.Location.OriginalString)
        End If
        visitor.Open("survey2.aspx")
        Return visitor
    End Function

    ''' <summary>
    ''' Year goes first: the make list only holds the chosen year's makes after the year's postback,
    ''' named in __EVENTTARGET.
    ''' </summary>
    Private Shared Sub ChooseVehicle(ByVal visitor As Visitor, ByVal year As String, ByVal make As String)
        visitor.Post("__EVENTTARGET", "ddlVehicleYear", "ddlVehicleYear", year)
        visitor.Post("__EVENTTARGET", "ddlVehicleMake", "ddlVehicleMake", make)
    End Sub

    ''' <summary>
    ''' A step change is a 302 Found whose Location is the page after a leading slash.
    ''' </summary>
    Private Shared Sub AssertRedirect(ByVal visitor As Visitor, ByVal location As String)
        Assert.Equal(HttpStatusCode.Found, visitor.Response.StatusCode)
        Assert.Equal("/" & location, visitor.Response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub FirstVisitShowsTheTitleTheYearsAndEveryListRequired()
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser)

        Assert.Matches("<title>\s*Tire Rewards - Redemption Step 1\s*</title>", visitor.Html)
        ' The -1 entry comes first, then the years in Survey.xml.
        Assert.Equal({"-1", "2019", "2020"}, visitor.Options("ddlVehicleYear"))
        Assert.All(Visitor.Lists, Sub(list) Assert.Equal("baseControl requiredCSS", visitor.CssClass(list)))
    End Sub

    <Fact>
    Public Sub ChoosingAYearFillsItsMakesAndClearsTheModels()
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser)
        ChooseVehicle(visitor, "2019", "1")
        ' Changing the year after a make was chosen refills the makes and cuts the models down to
        ' -1.
        visitor.Post("__EVENTTARGET", "ddlVehicleYear", "ddlVehicleYear", "2020")

        Assert.Equal({"-1", "1", "3"}, visitor.Options("ddlVehicleMake"))
        Assert.Equal({"-1"}, visitor.Options("ddlVehicleModel"))
        Assert.Equal("baseControl selectedCSS", visitor.CssClass("ddlVehicleYear"))

        visitor.Post("__EVENTTARGET", "ddlVehicleYear", "ddlVehicleYear", "-1")
        Assert.Equal({"-1"}, visitor.Options("ddlVehicleMake"))
    End Sub

    <Fact>
    Public Sub ChoosingAMakeFillsItsModelsForTheChosenYear()
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser)
        ChooseVehicle(visitor, "2020", "1")

        ' Make 1's models depend on the year: 103 and 104 here, 101 and 102 for 2019 in the
        ' session test.
        Assert.Equal({"-1", "103", "104"}, visitor.Options("ddlVehicleModel"))
    End Sub

    <Fact>
    Public Sub NextWithListsUnansweredStaysAndShowsEachErrorOnItsOwnLine()
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser)
        Assert.DoesNotContain("Save Error", visitor.Html)
        visitor.Post("__EVENTTARGET", "ddlVehicleYear", "ddlVehicleYear", "2019")
        ' Make and model go as -1, since Post sends the first option of a list with none selected.
        visitor.Post("btnNext", "Next")

        Assert.Equal(HttpStatusCode.OK, visitor.Response.StatusCode)
        Assert.Contains("Save Error", visitor.Html)
        ' Each message follows a line break, with an extra break before the first, and the span
        ' closes after the last.
        Assert.Contains("<br /><br />Please select your vehicle's make.<br />Please select your vehicle's model.</span>", visitor.Html)
    End Sub

    <Fact>
    Public Sub NextStoresTheAnswersInASecureCookieAndGoesToStep3()
        Dim visitor As Visitor = FirstVisit(Visitor.CookieBrowser)
        ChooseVehicle(visitor, "2019", "2")
        ' Year 2019 and make 2 are resent from the page as selected, so only the model is added.
        visitor.Post("ddlVehicleModel", "202", "btnNext", "Next")

        AssertRedirect(visitor, "survey3.aspx")
        ' Exactly one survey cookie is set; without a sign-in both tire answers are stored empty.
        Dim cookie As String = visitor.SetCookies().Single(Function(c) c.StartsWith("survey="))
        Assert.StartsWith("survey=vyear=2019&vmake=2&vmodel=202&hasmich=&expect=;", cookie)
        Assert.Contains("secure", cookie.ToLower())
        Dim expires As Date = Date.Parse(Regex.Match(cookie, "expires=([^;]*)").Groups(1).Value)
        ' Expiry must fall within 2.4 hours of 30 days from now.
        Assert.InRange(expires, Date.Now.AddDays(29.9), Date.Now.AddDays(30.1))
    End Sub

    <Fact>
    Public Sub BackGoesToStep1()
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser)
        ' Back leaves with nothing answered, so the required lists do not hold it up.
        visitor.Post("btnBack", "Back")

        AssertRedirect(visitor, "survey1.aspx")
    End Sub

    <Fact>
    Public Sub SignedInVisitorAnswersThePromotionsTireQuestions()
        ' Promotion 7 in the signed-in profile supplies both tire questions and their answers 1 to
        ' 3.
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser, "user=tom&promotion=7&cart=3")

        Assert.Contains("<span id=""lblHasMichTires"">Are Michelin tires on your vehicle now?</span>", visitor.Html)
        Assert.Contains("<span id=""lblExpectToPurchase"">When do you expect to buy tires?</span>", visitor.Html)
        Assert.Equal({"-1", "1", "2", "3"}, visitor.Options("ddlHasMichTires"))
        Assert.Equal({"-1", "1", "2", "3"}, visitor.Options("ddlExpectToPurchase"))

        ChooseVehicle(visitor, "2020", "3")
        visitor.Post("ddlVehicleModel", "301", "ddlHasMichTires", "1", "ddlExpectToPurchase", "3", "btnNext", "Next")
        AssertRedirect(visitor, "survey3.aspx")
    End Sub

    ''' <summary>
    ''' Answers go in Lists order, year, make, model, then the two tire questions, each marked
    ''' selectedCSS.
    ''' </summary>
    Private Shared Sub AssertAnswers(ByVal visitor As Visitor, ByVal ParamArray answers As String())
        Assert.Equal(answers, Visitor.Lists.Select(Function(list) visitor.Selected(list)).ToArray())
        Assert.All(Visitor.Lists, Sub(list) Assert.Equal("baseControl selectedCSS", visitor.CssClass(list)))
    End Sub

    <Fact>
    Public Sub SavedAnswersComeBackFromTheCookieAndNextUpdatesIt()
        ' The cookie is set by hand before any request, as if from an earlier visit; the cookie
        ' browser takes the cookie branch.
        Dim visitor As New Visitor(Visitor.CookieBrowser)
        visitor.Cookies("survey") = "vyear=2020&vmake=3&vmodel=302&hasmich=2&expect=1"
        visitor.Open("signin.axd?user=ann&promotion=7&cart=4")
        visitor.Open("survey2.aspx")

        AssertAnswers(visitor, "2020", "3", "302", "2", "1")
        ' Restoring 2020 and make 3 also refills the make and model lists so the saved choices
        ' exist.
        Assert.Equal({"-1", "1", "3"}, visitor.Options("ddlVehicleMake"))
        Assert.Equal({"-1", "301", "302"}, visitor.Options("ddlVehicleModel"))

        ' Only expect changes; Post resends the other restored selections, so the cookie keeps
        ' them.
        visitor.Post("ddlExpectToPurchase", "3", "btnNext", "Next")
        AssertRedirect(visitor, "survey3.aspx")
        Assert.StartsWith("survey=vyear=2020&vmake=3&vmodel=302&hasmich=2&expect=3;", visitor.SetCookies().Single(Function(c) c.StartsWith("survey=")))
    End Sub

    <Fact>
    Public Sub SavedAnswersComeBackFromTheSession()
        Dim visitor As Visitor = FirstVisit(Visitor.SessionBrowser, "user=eve&promotion=7&cart=5")
        ChooseVehicle(visitor, "2019", "1")
        visitor.Post("ddlVehicleModel", "102", "ddlHasMichTires", "3", "ddlExpectToPurchase", "2", "btnNext", "Next")
        AssertRedirect(visitor, "survey3.aspx")
        ' The session browser keeps the answers in the session, so no survey cookie is set.
        Assert.DoesNotContain(visitor.SetCookies(), Function(c) c.StartsWith("survey="))

        ' Reopening in the same session, whose cookie Visitor resends, restores every answer.
        visitor.Open("survey2.aspx")
        AssertAnswers(visitor, "2019", "1", "102", "3", "2")
        Assert.Equal({"-1", "101", "102"}, visitor.Options("ddlVehicleModel"))
    End Sub

End Class
