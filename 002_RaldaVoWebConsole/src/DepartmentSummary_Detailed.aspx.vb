' Builds a per-extension call summary for one department over a date range and writes it straight
' into the response as nested HTML tables. Page_Load copies the Department, FromDate and ToDate
' query-string values into page fields, which initDepartmentSummary then reads. That method runs
' one grouped query over the SMDR and Department tables. It walks the rows, starting a new block
' whenever the extension changes, and gathers each block's call totals into a pie-chart image URL
' served by Chart.aspx.
Imports System
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.Odbc
Imports System.Web.UI.WebControls
Imports ADODB
Public Class DSummary
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Filled from the query string on every load and read by initDepartmentSummary, so Page_Load
    ''' must set them before that call.
    ''' </summary>
    Dim Department As String
    Dim FromDate As String
    Dim ToDate As String
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        Department = Request.QueryString("Department")
        FromDate = Request.QueryString("FromDate")
        ToDate = Request.QueryString("ToDate")

        Call initDepartmentSummary(Department)
    End Sub

    Private Sub initDepartmentSummary(ByVal Department As String)
        Dim SMDR As New SMDRData()
        Dim blnReturn As Boolean = False
        Dim rsSMDR As ADODB.Recordset
        Dim strSQL As String
        Dim CurrentDepartment As String
        Dim DepartmentData As String

        Dim WhereFrom As String = "smdrDate >= #" & FromDate & " 00:00:00# AND smdrDate <=#" & ToDate & " 23:59:59# "

        Response.Write("<BR><BR><BR><BR><BR>")
        Response.Write("<font face=Tahoma size=2>")
        ' The header echoes the raw query-string dates, encoded, before they are parsed with CDate
        ' further down.
        Response.Write("Call Summary Data For: " & Server.HtmlEncode(FromDate) & " Through " & Server.HtmlEncode(ToDate))
        Response.Write("<HR>")
        Response.Write("<BR>")
        Response.Write("Calls By Department: " & Server.HtmlEncode(Department))
        Response.Write("<HR>")

        ' Called before cnnConnection is used, as every query in this program does.
        SMDR.InitRecordNavigation()
        ' Columns are later read by position: 0 Extension, 1 Name, 2 Total, 3 Type, 4 Average, 5
        ' Longest, so reordering this SELECT shifts every cell below.
        strSQL = "SELECT Department.Extension, Department.Name, Count(SMDR.smdrExtension) AS Total, SMDR.smdrType AS Type, Round(Avg(SMDR.smdrDuration),2) AS Average, Max(SMDR.smdrDuration) AS Longest "
        strSQL = strSQL & "FROM SMDR RIGHT JOIN Department ON SMDR.smdrExtension = Department.Extension "
        ' The dates pass through CDate and SMDRData.JetDate into Jet # literals spanning whole
        ' days, FromDate 00:00:00 through ToDate 23:59:59. A non-date query value makes CDate
        ' throw before any query runs. Doubling single quotes keeps a name such as O'Neil inside
        ' its string literal.
        strSQL = strSQL & "WHERE (((SMDR.smdrDate)>=#" & SMDRData.JetDate(CDate(FromDate)) & " 00:00:00# And (SMDR.smdrDate)<=#" & SMDRData.JetDate(CDate(ToDate)) & " 23:59:59#) AND ((Department.Department)='" & Replace(Department, "'", "''") & "')) "
        ' Grouping by call type gives one row per extension and type, so an extension with two
        ' call types yields two consecutive rows.
        strSQL = strSQL & "GROUP BY Department.Department, Department.Extension, Department.Name, SMDR.smdrType;"

        rsSMDR = SMDR.cnnConnection.Execute(strSQL)

        CurrentDepartment = ""
        DepartmentData = ""
        Response.Write("<TABLE VALIGN=TOP><font face=Tahoma size=2>")

        While Not rsSMDR.EOF
            ' Control break on the extension. Each change closes the previous block and opens a
            ' new one, so rows for one extension must arrive together, or a second block appears
            ' for it.
            If rsSMDR.Fields(0).Value <> CurrentDepartment Then
                If CurrentDepartment <> "" Then
                    Response.Write("</TABLE></TD>")
                    ' Closes the previous extension's inner table and emits its chart. For
                    ' example, totals 12 and 5 give Chart.aspx?PIE=12|5|.
                    Response.Write("<TD><TABLE VALIGN=TOP><TD><img src=""Chart.aspx?PIE=" & DepartmentData & """></TD></TABLE></TD></TR>")
                End If
                CurrentDepartment = rsSMDR.Fields(0).Value
                ' Resets the accumulator so each chart holds only its own extension's totals.
                DepartmentData = ""
                Response.Write("<TR><TD COLSPAN=5 BGCOLOR=GAINSBORO><font face=Tahoma size=2>" & CurrentDepartment & "</A>&nbsp&nbsp" & rsSMDR.Fields(1).Value & "</TD></TR>")
                Response.Write("<TR BGCOLOR=WHITESMOKE><TD WIDTH=60><font face=Tahoma size=2>Type</TD><TD WIDTH=60><font face=Tahoma size=2>Total</TD><TD WIDTH=60><font face=Tahoma size=2>Avg</TD><TD WIDTH=60><font face=Tahoma size=2>Long</TD><TD WIDTH=140></TD></TR>")
                Response.Write("<TR>")
                Response.Write("<TD COLSPAN=4 VALIGN=TOP><TABLE VALIGN=TOP>")
            End If
            Response.Write("<TR>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & rsSMDR.Fields(3).Value & "</TD>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & rsSMDR.Fields(2).Value & "</TD>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & rsSMDR.Fields(4).Value & "</TD>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & rsSMDR.Fields(5).Value & "</TD>")
            ' Each total is followed by a pipe, so the string always ends with one.
            DepartmentData = DepartmentData & rsSMDR.Fields(2).Value & "|"

            Response.Write("</TR>")
            rsSMDR.MoveNext()
        End While
        ' The last block is closed after the loop because no further extension change triggers it.
        ' With no rows, these tags and an image with an empty PIE are still written.
        Response.Write("</TABLE></TD>")
        Response.Write("<TD><TABLE VALIGN=TOP><TD><img src=""Chart.aspx?PIE=" & DepartmentData & """></TD></TABLE></TD></TR>")
        Response.Write("</TABLE>")
        rsSMDR = Nothing
        ' The recordset is released and the connection closed only on this path; an exception
        ' above skips it.
        SMDR.cnnConnection.Close()
        SMDR = Nothing
    End Sub


End Class
