' One test a job of the page, then the rules that the report rests on, over HTTP against the served page and the rows of Data.sql
Public Class Report_CheckerTests
    Private ReadOnly Yesterday As Date = Date.Today.AddDays(-1)
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test loads the page afresh with its own
    ''' session cookie and form fields.
    ''' </summary>
    Private ReadOnly Page As New Browser

    Private Sub Show(ByVal ParamArray changes() As String)
        ' The Show button's name and value are posted after the changes, so the postback counts as
        ' a click on it; the empty target leaves __EVENTTARGET blank.
        Page.Post("", changes.Concat({"BtnShowDataChecker", "Show"}).ToArray())
    End Sub

    Private Function Names() As String()
        ' The second cell is the product name, after the running number.
        Return Page.Rows().Select(Function(cells) cells(1)).ToArray()
    End Function

    Private Function ErrorText() As String
        ' A missing or empty label gives an empty string, because a failed match has an empty
        ' group.
        Return Regex.Match(Page.Html, "<span id=""lbError""[^>]*>([^<]*)</span>").Groups(1).Value
    End Function

    ''' <summary>
    ''' The fields are changed without posting, so the next Show carries them; the end date keeps
    ''' its loaded value of today.
    ''' </summary>
    Private Sub BetweenYesterdayAndToday()
        Page.Fields("ReportDate") = "RdoBetweenDate"
        Page.Fields("DdlStartDay") = Yesterday.Day
        Page.Fields("DdlStartMonth") = Yesterday.Month
        Page.Fields("DdlStartYear") = Yesterday.Year
    End Sub

    <Fact>
    Public Sub OpenPageFillsTheLists()
        Assert.Equal({"Shop A", "Shop B"}, Page.Options("DDlProLevel"))
        Assert.Equal({"All", "Food", "Drink"}, Page.Options("DdlProductGroup"))
        Assert.Equal({"All", "Rice", "Noodle", "Coffee", "Bread"}, Page.Options("DdlProductDept"))
        ' Four years, from last year to two years ahead.
        Assert.Equal(Enumerable.Range(Date.Today.Year - 1, 4).Select(Function(year) CStr(year)), Page.Options("DdlYearByDay"))
        Assert.Equal({31, 12, 25, 5}, {"DdlStartDay", "DdlEndMonth", "DdlStartHour", "DdlEndMinute"}.Select(Function(name) Page.Options(name).Length))
        Assert.Equal({CStr(Date.Today.Day), CStr(Date.Today.Month), CStr(Date.Today.Year)}, {Page.Fields("DdlDayByDay"), Page.Fields("DdlMonthByMonth"), Page.Fields("DdlEndYear")})
        ' Load skips disabled inputs, so the box starts disabled.
        Assert.False(Page.Fields.ContainsKey("TxtDisplay"))
        Assert.Matches("<span id=""LblSession"">\w+</span>", Page.Html)
    End Sub

    <Fact>
    Public Sub ChangeLevelReloadsGroupsAndDepartments()
        Page.Post("DdlProductGroup", "DdlProductGroup", "1")
        Page.Post("DDlProLevel", "DDlProLevel", "2")
        Assert.Equal({"All", "Bakery"}, Page.Options("DdlProductGroup"))
        Assert.Equal({"All", "Rice", "Noodle", "Coffee", "Bread"}, Page.Options("DdlProductDept"))
        ' A failed lookup shows its message
        For Each table In {"ProductGroup", "ProductDept"}
            ' With the table renamed, the lookup fails with MySQL's missing-table message; Finally
            ' restores it even if the post throws, so later tests still find it.
            Browser.Execute("RENAME TABLE " & table & " TO Away")
            Try
                Page.Post("DDlProLevel", "DDlProLevel", If(table = "ProductGroup", "1", "2"))
            Finally
                Browser.Execute("RENAME TABLE Away TO " & table)
            End Try
            Assert.Equal("Table 'posdb." & table & "' doesn't exist", ErrorText())
        Next
    End Sub

    <Fact>
    Public Sub ChangeGroupReloadsDepartments()
        Page.Post("DdlProductGroup", "DdlProductGroup", "2")
        Assert.Equal({"All", "Coffee"}, Page.Options("DdlProductDept"))
    End Sub

    <Fact>
    Public Sub DisplayBoxEnablesTheTextBox()
        ' Posting Nothing drops CbDisplay from the form, which is how an unticked box is sent.
        Page.Post("CbDisplay", "CbDisplay", "on")
        Assert.True(Page.Fields.ContainsKey("TxtDisplay"))
        Page.Post("CbDisplay", "CbDisplay", Nothing)
        Assert.False(Page.Fields.ContainsKey("TxtDisplay"))
    End Sub

    <Fact>
    Public Sub ShowReportGivesTodaysAverages()
        Show()
        ' 90 seconds is shown as 0:01:30; rows run fastest first.
        Assert.Equal({({"1", "Fried Rice", "3", "0:01:30"}), ({"2", "Pad Thai", "1", "0:05:00"})}, Page.Rows())
    End Sub

    <Fact>
    Public Sub PageThroughALongReport()
        Page.Post("DDlProLevel", "DDlProLevel", "2")
        Show()
        ' The first page holds 10 rows; Page$2 asks the grid for its second page.
        Assert.Equal(10, Page.Rows().Length)
        Page.Post("GrShowReport", "__EVENTARGUMENT", "Page$2")
        Assert.Equal({"Bread 11"}, Names())
    End Sub

    <Fact>
    Public Sub WeekdaysKeepTheTickedDaysOrEveryDayWhenNoneIsTicked()
        Dim boxes = {"ChbSunday", "ChbMonday", "ChbTueday", "ChbWednesday", "ChbThursday", "ChbFriday", "ChbSaturday"}
        BetweenYesterdayAndToday()
        For Each box In boxes
            Page.Fields(box) = Nothing
        Next
        ' DayOfWeek counts Sunday as 0, matching the order of boxes, so only yesterday's box is
        ' ticked and only yesterday's order is left.
        Show(boxes(Yesterday.DayOfWeek), "on")
        Assert.Equal({"Latte"}, Names())
        ' With no box ticked, every day is reported again.
        Show(boxes(Yesterday.DayOfWeek), Nothing)
        Assert.Equal({"Latte", "Fried Rice", "Pad Thai"}, Names())
    End Sub

    <Fact>
    Public Sub BetweenTimeKeepsThatTimeOfDay()
        ' Only orders between 10 and 12 o'clock remain, so Fried Rice counts once.
        Show("CbBetweenTime", "on", "DdlStartHour", "10", "DdlEndHour", "12")
        Assert.Equal({({"1", "Fried Rice", "1", "0:02:00"}), ({"2", "Pad Thai", "1", "0:05:00"})}, Page.Rows())
    End Sub

    <Fact>
    Public Sub GroupAndDepartmentNarrowTheReport()
        BetweenYesterdayAndToday()
        Show("DdlProductDept", "2")
        Assert.Equal({"Pad Thai"}, Names())
        Show("DdlProductGroup", "2")
        Assert.Equal({"Latte"}, Names())
    End Sub

    <Fact>
    Public Sub FastAndLateOrderAndDisplayKeepsTheFirstRows()
        BetweenYesterdayAndToday()
        Show()
        Assert.Equal({"Latte", "Fried Rice", "Pad Thai"}, Names())
        ' RdoLate sorts slowest first, and TxtDisplay 1 keeps only the first row.
        Show("ReportOrder", "RdoLate")
        Assert.Equal({"Pad Thai", "Fried Rice", "Latte"}, Names())
        Page.Post("CbDisplay", "CbDisplay", "on")
        ' TxtDisplay is sent only because the CbDisplay postback enabled it.
        Show("TxtDisplay", "1")
        Assert.Equal({"Pad Thai"}, Names())
    End Sub

    <Fact>
    Public Sub EmptyReportShowsNoResultFound()
        ' Next year has no orders, so the grid shows only its empty-data text.
        Show("ReportDate", "RdoMonth", "DdlYearByMonth", CStr(Date.Today.Year + 1))
        Assert.Equal({({"NO RESULT FOUND!"})}, Page.Rows())
    End Sub

    <Fact>
    Public Sub CaughtMistakesShowTheirMessageAndThePageGoesOn()
        ' 31 February is not a date, so the page shows an error and no rows.
        Show("ReportDate", "RdoBetweenDate", "DdlStartDay", "31", "DdlStartMonth", "2")
        Assert.NotEqual("", ErrorText())
        Assert.Empty(Page.Rows())
        Page.Post("CbDisplay", "CbDisplay", "on")
        ' A non-numeric count is reported with its text in the message; an empty one shows the
        ' whole report.
        Show("ReportDate", "RdoDay", "TxtDisplay", "many")
        Assert.Contains("many", ErrorText())
        Show("TxtDisplay", "")
        Assert.Equal({"Fried Rice", "Pad Thai"}, Names())
    End Sub
End Class
