' Drives the report pages of the shared test server as a logged-in browser. A report is chosen by
' posting the selector's Button4 event, then the script hops through Loading.aspx are followed to
' WebForm1.aspx, whose text the assertions read. The exports, ReportPDF.aspx and ReportXLS.aspx,
' are fetched afterwards in that same session, so they use the query the report left there; a
' fresh session shows what they send with none. The day-first class repeats a report and the
' summaries on a server run under a day-first culture, with the seeded day typed day first.
Imports Xunit

''' <summary>The call reports: the selector's query, the report view, and the PDF and Excel exports.</summary>
Public Class ReportTests
    Implements IClassFixture(Of WebConsole)

    Private ReadOnly console As WebConsole

    Public Sub New(ByVal console As WebConsole)
        Me.console = console
    End Sub

    ''' <summary>Picks 12/15/2026 on the selector and views the report, as the frames do.</summary>
    Private Function Report(ByVal extensions As String, ByVal fromExtension As String, ByVal toExtension As String, ByVal sort As String) As Browser
        Return Report(console, "12/15/2026", extensions, fromExtension, toExtension, sort)
    End Function

    ''' <summary>Picks the day, as the server's culture writes it, on the selector and views the report, as the frames do.</summary>
    Friend Shared Function Report(ByVal console As WebConsole, ByVal day As String, ByVal extensions As String, ByVal fromExtension As String, ByVal toExtension As String, ByVal sort As String) As Browser
        ' The function's name holds the browser, which ends on WebForm1.aspx for the caller to
        ' read.
        Report = New Browser(console).LogIn("admin", "admin")
        ' Loading the selector first puts its hidden fields in Page, which Post sends back along
        ' with the chosen values.
        Report.Get("ReportSelector.aspx")
        Report.Post("ReportSelector.aspx", "__EVENTTARGET", "Button4", "__EVENTARGUMENT", "", "TextFromDate", day, "TextToDate", day,
                    "Dropdownlist2", extensions, "txtFromExt", fromExtension, "txtToExt", toExtension, "dListSort", sort)
        ' Each step answers with a script that opens the next page in the main frame; checking it
        ' here makes a broken step fail at this point rather than in the report text.
        Assert.Contains("window.open('Loading.aspx','main');", Report.Page)
        Assert.Contains("window.open('WebForm1.aspx','main');", Report.Get("Loading.aspx"))
        Report.Get("WebForm1.aspx")
    End Function

    <Fact>
    Public Sub ReportShowsTheCallsOfTheChosenDaysByExtension()
        Dim text As String = Report("Else", "", "", "EXT").Text()
        Assert.Contains("Calls By Extension Calls By Extension: - 12/15/2026 through 12/15/2026 - All Extensions", text)
        Assert.Contains("Extension 101 12/15/2026 10:30 101 01 5551234 2.5 1234 I 12/15/2026 12:00 101 02 5558888 4 1234 O Extension 102 12/15/2026 11:00 102 01 5559999 1 1234 O", text)
        Assert.DoesNotContain("12/14/2026", text)
    End Sub

    <Fact>
    Public Sub EachSortAndExtensionFilter()
        Dim byDate As String = Report("Else", "", "", "DATE").Text()
        Assert.Contains("Calls By Date: - 12/15/2026", byDate)
        Assert.Contains("2026-12-15 12/15/2026 10:30", byDate)
        Assert.Contains("Account 1234 12/15/2026 10:30", Report("Else", "", "", "ACCT").Text())
        ' Single uses fromExtension alone; Range uses both ends, and 100 to 101 keeps 101 but not
        ' 102.
        Dim oneExtension As String = Report("Single", "102", "", "EXT").Text()
        Assert.Contains("Extension 102", oneExtension)
        Assert.DoesNotContain("Extension 101", oneExtension)
        Dim range As String = Report("Range", "100", "101", "EXT").Text()
        Assert.Contains("Extension 101", range)
        Assert.DoesNotContain("Extension 102", range)
    End Sub

    <Fact>
    Public Sub ExportsArePdfAndExcelOfTheSameRows()
        Dim browser As Browser = Report("Single", "101", "", "EXT")
        ' 5558888 is one of extension 101's calls and 5559999 is 102's, so the export holds only
        ' the chosen rows.
        Dim pdf As String = browser.Get("ReportPDF.aspx")
        Assert.Equal("application/pdf", browser.ContentType)
        Assert.StartsWith("%PDF-", pdf)
        Assert.Contains("(Calls From: - 12/15/2026 through 12/15/2026) Tj", pdf)
        Assert.Contains("5558888", pdf)
        Assert.DoesNotContain("5559999", pdf)

        browser.Get("ReportXLS.aspx")
        Assert.Equal("application/xls", browser.ContentType)
        Assert.Contains("<td>5551234</td>", browser.Page)
        Assert.DoesNotContain("5559999", browser.Page)
        ' After the report and both exports the server holds no open file on db1.mdb.
        Assert.Equal(0, console.DatabaseHandles())
    End Sub

    <Fact>
    Public Sub ExportsWithoutAQueryInTheSessionSendNoReport()
        Dim browser As Browser = New Browser(console).LogIn("admin", "admin")
        ' With no query posted, the report view covers a span starting seven days before today,
        ' written in the test process's short date form.
        Assert.Contains("Calls By Extension: - " & Date.Now.AddDays(-7).ToShortDateString() & " through", browser.Get("WebForm1.aspx"))
        Assert.DoesNotContain("%PDF", browser.Get("ReportPDF.aspx"))
        ' Without a query the PDF page answers as HTML rather than a PDF.
        Assert.StartsWith("text/html", browser.ContentType)
        Assert.DoesNotContain("<table", browser.Get("ReportXLS.aspx"))
    End Sub
End Class

''' <summary>The dates that a server with a day-first culture reads from its users, in the queries, which read them month first.</summary>
Public Class DayFirstReportTests
    Implements IClassFixture(Of DayFirstWebConsole)

    Private ReadOnly console As WebConsole

    Public Sub New(ByVal console As DayFirstWebConsole)
        Me.console = console
    End Sub

    <Fact>
    Public Sub ReportAndSummariesOfADayWrittenDayFirst()
        Dim browser As Browser = ReportTests.Report(console, "15/12/2026", "Else", "", "", "EXT")
        Assert.Contains("Extension 102 12/15/2026 11:00", browser.Text())
        Assert.DoesNotContain("12/14/2026", browser.Text())

        browser.Get("Summary.aspx?SummaryDate=15%2f12%2f2026")
        ' Type I: one call of 2.5; type O: two calls of 1 and 4, average 2.5, longest 4.
        Assert.Contains("All Calls Type Total Avg Long I 1 2.5 2.5 O 2 2.5 4 ", browser.Text())
        browser.Get("DSummary.aspx?FromDate=15%2f12%2f2026&ToDate=15%2f12%2f2026&Department=Sales")
        ' Extension 101 alone has one outgoing call, of 4.
        Assert.Contains("101 &nbsp&nbspAnn Type Total Avg Long I 1 2.5 2.5 O 1 4 4", browser.Text())
    End Sub
End Class
