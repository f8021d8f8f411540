' Checks the console's login, access rules and pages against one server shared by the whole class,
' each test opening its own Browser session. Because the server and its database are shared, rows
' a test adds stay for the tests after it unless it removes them, as the department and user tests
' do.
Imports Xunit

Public Class WebConsoleTests
    Implements IClassFixture(Of WebConsole)

    Private ReadOnly console As WebConsole

    Public Sub New(ByVal console As WebConsole)
        Me.console = console
    End Sub

    ''' <summary>
    ''' The script a page writes instead of its form when the session's login level is too low.
    ''' </summary>
    Private Const SentBackToLogin As String = "parent.location.replace('login.aspx');"

    <Fact>
    Public Sub LoginOpensTheFrameSetAndAWrongPasswordStays()
        Dim browser As New Browser(console)
        ' A wrong password leaves the browser on the login page; the right one lands on the frame
        ' set.
        browser.LogIn("admin", "wrong")
        Assert.EndsWith("/Login.aspx", browser.Address.AbsolutePath)
        browser.LogIn("admin", "admin")
        Assert.EndsWith("/Default.htm", browser.Address.AbsolutePath)
        Assert.Contains("src=""ReportSelector.aspx""", browser.Page)
        Assert.Contains("name=""main""", browser.Page)
        Assert.DoesNotContain(SentBackToLogin, browser.Get("ReportSelector.aspx"))
    End Sub

    <Fact>
    Public Sub PagesSendAUserWithoutASessionBackToLogin()
        Dim browser As New Browser(console)
        For Each page As String In {"ReportSelector.aspx", "frmUsers.aspx", "Departments.aspx"}
            ' No login is done, so each page must refuse and render no form.
            Assert.Contains(SentBackToLogin, browser.Get(page))
            Assert.DoesNotContain("<form", browser.Page)
        Next
    End Sub

    <Fact>
    Public Sub SummaryCountsADaysCallsByTypeAndByDepartment()
        Dim browser As Browser = New Browser(console).LogIn("admin", "admin")
        ' From the seeded day: one incoming call of 2.5, and outgoing calls of 1 and 4, average
        ' 2.5, longest 4; all belong to Sales, so its table matches.
        Dim text As String = browser.Get("Summary.aspx?SummaryDate=12/15/2026") & ""
        Assert.Contains("All Calls Type Total Avg Long I 1 2.5 2.5 O 2 2.5 4 ", browser.Text())
        Assert.Contains("Sales Type Total Avg Long I 1 2.5 2.5 O 2 2.5 4 ", browser.Text())
        ' The pie's slices are the counts by type, 1 incoming then 2 outgoing.
        Assert.Contains("<img src=""Chart.aspx?PIE=1|2|"">", text)
        Assert.Contains("href=""Departments.aspx""", text)
        ' The link's dates are URL-escaped, / as %2f, and its & signs are HTML-encoded.
        Assert.Contains("HREF=""DSummary.aspx?FromDate=12%2f15%2f2026&amp;ToDate=12%2f15%2f2026&amp;Department=Sales""", text)

        browser.Get("DSummary.aspx?FromDate=12%2f15%2f2026&ToDate=12%2f15%2f2026&Department=Sales")
        Assert.Contains("101 &nbsp&nbspAnn Type Total Avg Long I 1 2.5 2.5 O 1 4 4 102 &nbsp&nbspBob Type Total Avg Long O 1 1 1", browser.Text())
        ' A department name with & arrives as %26 and is shown HTML-encoded.
        Assert.Contains("Calls By Department: R&amp;D", browser.Get("DSummary.aspx?FromDate=12%2f15%2f2026&ToDate=12%2f15%2f2026&Department=R%26D"))

        ' A date that is no date shows the day's summary, as no date does.
        browser.Get("Summary.aspx?SummaryDate=someday")
        Assert.Contains("All Calls Type Total Avg Long", browser.Text())
        ' The date box falls back to today, in the test process's short date form.
        Assert.Contains("value=""" & Date.Now.ToShortDateString() & """", browser.Page)
    End Sub

    <Fact>
    Public Sub ChartIsAPieImage()
        ' Fetched with no session, so the chart is served without a login.
        Dim request As Net.WebRequest = Net.WebRequest.Create("http://localhost:" & console.Port & "/Chart.aspx?PIE=3|5|")
        Using response As Net.WebResponse = request.GetResponse()
            Assert.Equal("image/png", response.ContentType)
            Dim pie As New Drawing.Bitmap(response.GetResponseStream())
            Assert.Equal(120, pie.Width)
            ' Two points 40 pixels apart on one row differ, so the image is not a single colour
            ' for slices 3 and 5.
            Assert.NotEqual(pie.GetPixel(40, 60), pie.GetPixel(80, 60))
        End Using
    End Sub

    <Fact>
    Public Sub DepartmentsAreAddedAndDeleted()
        Dim browser As Browser = New Browser(console).LogIn("admin", "admin")
        browser.Get("Departments.aspx")
        browser.Post("Departments.aspx", "txtDepartment", "Support", "txtExtension", "201", "txtName", "Cy", "btnAdd", "Add")
        ' The new row's option carries its extension, 201, as its value.
        Assert.Contains("<option value=""201"">Support - 201 - Cy</option>", browser.Page)
        ' Selecting by extension deletes the row, and the seeded Sales row stays.
        browser.Post("Departments.aspx", "lstDepartments", "201", "btnDelete", "Delete")
        Assert.DoesNotContain("Support - 201", browser.Page)
        Assert.Contains("Sales - 101 - Ann", browser.Page)
    End Sub

    <Fact>
    Public Sub UsersAreAddedUpdatedAndDeletedButTheProtectedAccountsStay()
        Dim browser As Browser = New Browser(console).LogIn("admin", "admin")
        browser.Get("frmUsers.aspx")
        ' An empty user ID is refused with a message; a filled one creates the user and puts it in
        ' txtUserID.
        browser.Post("frmUsers.aspx", "DropDownList1", "INSTALLER", "txtNewUser", "", "Button3", "Add")
        Assert.Contains("Please enter a UserID to add.", browser.Page)
        browser.Post("frmUsers.aspx", "DropDownList1", "INSTALLER", "txtNewUser", "carol", "Button3", "Add")
        Assert.Contains("UserID: carol has been created.", browser.Page)
        Assert.Matches("value=""carol""[^>]*name=""txtUserID""", browser.Page)

        ' The # signs in the password must survive the post, which the new session's login proves.
        browser.Post("frmUsers.aspx", "DropDownList1", "carol", "txtPassword", "ab#c#d", "DropDownList2", "1", "Button2", "Update")
        Assert.Contains("UserID: carol has been updated.", browser.Page)
        Dim carol As Browser = New Browser(console).LogIn("carol", "ab#c#d")
        Assert.EndsWith("/Default.htm", carol.Address.AbsolutePath)

        ' Both protected accounts are refused deletion; the new user is deleted and leaves the
        ' list.
        browser.Post("frmUsers.aspx", "DropDownList1", "admin", "txtUserID", "admin", "Button1", "Delete")
        Assert.Contains("You can not delete the accounts INSTALLER or admin", browser.Page)
        browser.Post("frmUsers.aspx", "DropDownList1", "carol", "txtUserID", "carol", "Button1", "Delete")
        Assert.Contains("UserID: carol has been deleted.", browser.Page)
        Assert.DoesNotContain(">carol<", browser.Page)
    End Sub

    <Fact>
    Public Sub LevelZeroUsersAreKeptOutOfUsersAndDepartments()
        Dim admin As Browser = New Browser(console).LogIn("admin", "admin")
        admin.Get("frmUsers.aspx")
        ' A user added without an update can log in with 1234 and is kept out as level 0.
        admin.Post("frmUsers.aspx", "DropDownList1", "INSTALLER", "txtNewUser", "dave", "Button3", "Add")
        Dim dave As Browser = New Browser(console).LogIn("dave", "1234")
        Assert.EndsWith("/Default.htm", dave.Address.AbsolutePath)
        Assert.Contains(SentBackToLogin, dave.Get("frmUsers.aspx"))
        Assert.DoesNotContain("<form", dave.Page)
        Assert.Contains(SentBackToLogin, dave.Get("Departments.aspx"))
        ' Summary still opens for level 0 but leaves out the link to Departments.
        Assert.DoesNotContain("Departments.aspx", dave.Get("Summary.aspx"))
    End Sub

    <Fact>
    Public Sub AcdReportingShowsItsDateRangeToolbar()
        Dim browser As New Browser(console)
        ' Opened without a login; the toolbar repeats the query's dates as given.
        browser.Get("ACD_REPORTING.aspx?FromDate=12/01/2026&ToDate=12/15/2026")
        Assert.Contains("<div class=""toolbar"">Start Date :12/01/2026 | End Date :12/15/2026</div>", browser.Page)
    End Sub
End Class
