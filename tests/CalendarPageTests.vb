''' <summary>
''' The calendar page as a user meets it, run against the site with the rows of tests/seed.sql: test-alice may
''' see the lists Web Servers and Databases, test-bob the list Payroll.
''' </summary>
Public Class CalendarPageTests

    ''' <summary>
    ''' The two groups capture the postback target and the appointment ID from the entry's onclick.
    ''' The doubled backslashes match the single backslashes of the tree path. "9101" follows a line
    ''' break after the subject, which is where RenderAppointment writes the description when
    ''' EnableDescriptionField is on.
    ''' </summary>
    Private Const WebServersEntry As String = "title=""Tree Path = \\Infrastructure\\Web Servers"" onclick=""__doPostBack\(&#39;(\w+)&#39;,&#39;(\w+)&#39;\)""><div class=""rsAptContent"">web01 admin<br />9101</div>"

    <Fact>
    Public Sub ShowsThisMonthsExpiringPasswordsOfTheUsersListsWithStyling()
        Dim page As String = New Browser("test-alice").Open(Browser.CalendarPath)

        Assert.Matches("<div class=""rsApt rsCategory\w+"" " & WebServersEntry, page)
        ' Only the text before </head> is searched, so styles that the scheduler writes into the
        ' body can't satisfy this check.
        Assert.Contains("font-family", page.Substring(0, page.IndexOf("</head>")))
        ' These names come from seed rows that this user must not see on this month's calendar.
        Assert.DoesNotContain("payroll admin", page)
        Assert.DoesNotContain("web02 admin", page)
        Assert.DoesNotContain("sql01 sa", page)
    End Sub

    <Fact>
    Public Sub NextAndPreviousMonthShowTheirOwnEntries()
        Dim browser As New Browser("test-alice")
        Dim page As String = browser.Open(Browser.CalendarPath)
        ' The link's argument is "nav:" and the first day of next month. Posting it with the
        ' scheduler's UniqueID passes ValidateEvent, because RenderMonthLink registered that
        ' argument. RaisePostBackEvent then sets MonthShown before the page renders.
        Dim nextMonth As String = browser.PostBack(page, "RadScheduler1", MonthLinkArgument(page, "rsNextMonth"))

        Assert.Contains("title=""Tree Path = \Infrastructure\Databases""", nextMonth)
        Assert.Contains("sql01 sa<br />9102", nextMonth)
        Assert.DoesNotContain("web01 admin", nextMonth)
        ' Moving back must bring the Web Servers entry back, which shows that MonthShown survives
        ' in view state across postbacks.
        Assert.Matches(WebServersEntry, browser.PostBack(nextMonth, "RadScheduler1", MonthLinkArgument(nextMonth, "rsPrevMonth")))
    End Sub

    ''' <summary>
    ''' The argument that the page's month link of that class posts back.
    ''' </summary>
    Private Shared Function MonthLinkArgument(ByVal page As String, ByVal cssClass As String) As String
        ' The group allows word characters, colons and hyphens, which is enough for
        ' "nav:yyyy-MM-dd". A class with no match gives an empty string.
        Return Regex.Match(page, cssClass & """ href=""javascript:__doPostBack\(&#39;\w+&#39;,&#39;([\w:-]+)&#39;\)").Groups(1).Value
    End Function

    <Fact>
    Public Sub ClickingAnEntryStoresItInTheSessionAndOpensThePasswordWindow()
        Dim browser As New Browser("test-alice")
        Dim page As String = browser.Open(Browser.CalendarPath)
        Dim click As Match = Regex.Match(page, WebServersEntry)

        ' Both values come from the rendered onclick, so event validation accepts them, and the
        ' argument matches a bound appointment's ID.
        Dim response As String = browser.PostBack(page, click.Groups(1).Value, click.Groups(2).Value)

        Assert.Matches("<script type=""text/javascript"">//<!\[CDATA\[\s*OnClientAppointmentClick\(\);", response)
        ' The same browser, and so the same session cookie, reads the details, so the session
        ' values set by the click are what this page shows.
        Dim details As String = browser.Open("/passwords/shared/editpassword.aspx?viewpassword=true&FromAuditing=true")
        Assert.Contains("<span id=""PasswordID"">9101</span>", details)
        Assert.Contains("<span id=""PasswordListID"">9001</span>", details)
        Assert.Contains("<span id=""PasswordList"">Web Servers</span>", details)
    End Sub

    <Fact>
    Public Sub WithoutSignInTheRequestIsSentToSignInAndSeesNoCalendar()
        ' With no user name there is no sign-in, and the 302 is inspected itself instead of being
        ' followed.
        Dim response As HttpResponseMessage = New Browser(followRedirects:=False).Request(Browser.CalendarPath)

        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        ' HttpUtility.UrlEncode writes lowercase hex, hence %2f.
        Assert.Equal("/logon.aspx?ReturnUrl=%2fpasswords%2fexpiring%2fDefault.aspx", response.Headers.Location.OriginalString)
        ' The redirect ends the response before the page renders, so no scheduler markup is sent.
        Assert.DoesNotContain("RadScheduler1", response.Content.ReadAsStringAsync().Result)
    End Sub

End Class
