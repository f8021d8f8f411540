' Renders a one-day call summary straight into the response as HTML tables of count, average and
' longest duration per call type, first for all calls and then per department. Page_Load picks the
' day from the SummaryDate query value. initSummary then runs two grouped Jet queries over one
' SMDRData connection, and each table's counts go to Chart.aspx as a pie image. The button and the
' calendar both redirect back here with the new date, so every date change is a fresh GET.
Imports System
Imports System.Math
Imports Microsoft.VisualBasic

Public Class Summary
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents txtDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents Image1 As System.Web.UI.WebControls.Image
    Protected WithEvents Calendar1 As System.Web.UI.WebControls.Calendar

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Dim sFromDate As String
    Dim sToDate As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        sFromDate = Request.QueryString("SummaryDate")
        ' Anything IsDate rejects, a missing value included, falls back to today, so the page
        ' always has a day to show.
        If Not IsDate(sFromDate) Then
            sFromDate = Date.Now.ToShortDateString()
        End If

        ' Set only on the first request: on a postback the typed value must survive, because
        ' Button1_Click reads it after Page_Load runs.
        If IsPostBack = False Then
            txtDate.Text = sFromDate
        End If
        ' From and to are the same day; the restriction in initSummary widens it to the whole day.
        sToDate = sFromDate

        Response.Write("<BR><BR><BR><BR>")
        Response.Write("<font face=Tahoma size=2>")
        Response.Write("<HR>")

        initSummary(sFromDate, sToDate)
    End Sub

    
    ''' <summary>
    ''' The string dates from Page_Load convert to DateTime implicitly here, using the server's
    ''' culture.
    ''' </summary>
    Private Sub initSummary(ByVal FromDate As DateTime, ByVal ToDate As DateTime)
        Dim data As New SMDRData
        Dim Buffer As Boolean = False
        Dim SQL As String
        Dim oRS As ADODB.Recordset
        Dim CR As String
        Dim sDateRestriction As String

        ' Covers the day from 00:00:00 to 23:59:59 through JetDate's month-first literals, and
        ' both queries reuse it.
        sDateRestriction = "smdrDate >= #" & SMDRData.JetDate(FromDate) & " 00:00:00# AND smdrDate <=#" & SMDRData.JetDate(ToDate) & " 23:59:59# "
        
        SQL = "SELECT SMDR.smdrType, Count(SMDR.smdrExtension) AS CountOfsmdrExtension, Round(Avg(SMDR.smdrDuration),2) AS Average, Max(SMDR.smdrDuration) AS Longest "
        SQL = SQL & "FROM(SMDR) "
        SQL = SQL & "WHERE SMDR." & sDateRestriction
        SQL = SQL & "GROUP BY SMDR.smdrType;"
        
        data.InitRecordNavigation()
        oRS = data.cnnConnection.Execute(SQL)

        Response.Write("<TABLE><font face=Tahoma size=2>")
        Response.Write("<TR><TD COLSPAN=5 BGCOLOR=GAINSBORO><font face=Tahoma size=2>All Calls</TD></TR>")
        Response.Write("<TR><TD VALIGN=TOP><TABLE>")
        Response.Write("<TR BGCOLOR=WHITESMOKE>")
        Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Type</TD>")
        Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Total</TD>")
        Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Avg</TD>")
        Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Long</TD></TR>")
        CR = ""
        
        Do While Not oRS.EOF
            Response.Write("<TR>")
            Response.Write("<TD><font face=Tahoma size=2>" & Server.HtmlEncode(Convert.ToString(oRS.Fields(0).Value)) & "</TD>")
            Response.Write("<TD><font face=Tahoma size=2>" & oRS.Fields(1).Value & "</TD>")
            Response.Write("<TD><font face=Tahoma size=2>" & oRS.Fields(2).Value & "</TD>")
            Response.Write("<TD><font face=Tahoma size=2>" & oRS.Fields(3).Value & "</TD>")
            Response.Write("</TR>")
            ' The pie data holds only the counts, each followed by a pipe: counts 12, 5 and 1 give
            ' "12|5|1|".
            CR = CR & oRS.Fields(1).Value & "|"
            oRS.MoveNext()
        Loop

        Response.Write("</TABLE></TD>")
        Response.Write("<TD VALIGN=TOP><TABLE><TD VALIGN=TOP>")

        ' With no calls that day CR stays empty, so no chart image is requested.
        If CR <> "" Then
            Response.Write("<img src=""Chart.aspx?PIE=" & CR & """>")
        End If
        Response.Write("</TD></TABLE></TD></TR>")

        Response.Write("</TABLE>")
        Response.Write("<HR>")

        Response.Write("<BR>")
        Response.Write("Calls By Department ")
        If Session("LoginLevel") > 0 Then
            Response.Write("<a href=""Departments.aspx""><font size=2>[click to edit]</font></a> ")
        End If

        Response.Write("<HR>")

        SQL = "SELECT Department.Department, Count(SMDR.smdrExtension) AS Total, SMDR.smdrType AS Type, Round(Avg(SMDR.smdrDuration),2) AS Average, Max(SMDR.smdrDuration) AS Longest "
        ' The right join starts from Department rows matched to calls by extension, but the date
        ' test on SMDR in the WHERE keeps only departments that had calls that day.
        SQL = SQL & "FROM SMDR RIGHT JOIN Department ON SMDR.smdrExtension = Department.Extension "
        SQL = SQL & "WHERE SMDR." & sDateRestriction
        SQL = SQL & "GROUP BY Department.Department, SMDR.smdrType;"

        oRS = data.cnnConnection.Execute(SQL)
        
        Dim strDept As String
        
        strDept = ""
        CR = ""
        Response.Write("<TABLE><font face=Tahoma size=2>")
        Do While Not oRS.EOF
            ' Rows of one department must arrive together: a new department name closes the
            ' previous department's table and writes its pie chart before starting a new header.
            If oRS.Fields(0).Value <> strDept Then
                If strDept <> "" Then
                    Response.Write("</TABLE></TD>")
                    Response.Write("<TD><TABLE><TD><img src=""Chart.aspx?PIE=" & CR & """></TD></TABLE></TD></TR>")
                End If

                strDept = oRS.Fields(0).Value
                CR = ""
                ' Values are URL-encoded first, then the whole link is HTML-encoded, so its
                ' ampersands are valid inside the attribute.
                Response.Write("<TR><TD COLSPAN=5 BGCOLOR=GAINSBORO><font face=Tahoma size=2><A HREF=""" & Server.HtmlEncode("DSummary.aspx?" & "FromDate=" & Server.UrlEncode(sFromDate) & "&ToDate=" & Server.UrlEncode(sToDate) & "&Department=" & Server.UrlEncode(strDept)) & """>" & Server.HtmlEncode(strDept) & "</A></TD></TR>")
                Response.Write("<TR BGCOLOR=WHITESMOKE>")
                Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Type</TD>")
                Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Total</TD>")
                Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Avg</TD>")
                Response.Write("<TD WIDTH=60><font face=Tahoma size=2>Long</TD>")
                Response.Write("<TD WIDTH=140></TD>")
                Response.Write("</TR>")
                Response.Write("<TR>")
                Response.Write("<TD COLSPAN=4 VALIGN=TOP><TABLE>")
            End If


            Response.Write("<TR>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & Server.HtmlEncode(Convert.ToString(oRS.Fields(2).Value)) & "</TD>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & oRS.Fields(1).Value & "</TD>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & oRS.Fields(3).Value & "</TD>")
            Response.Write("<TD WIDTH=60><font face=Tahoma size=2>" & oRS.Fields(4).Value & "</TD>")
            ' CR is reset at each department change, so each chart holds only that department's
            ' counts by type.
            CR = CR & oRS.Fields(1).Value & "|"
            Response.Write("</TR>")

            oRS.MoveNext()
        Loop

        Response.Write("</TABLE></TD>")
        ' strDept stays empty only when no rows came back, so the last department's chart is
        ' written only if one was started.
        If strDept <> "" Then
            Response.Write("<TD><TABLE><TD><img src=""Chart.aspx?PIE=" & CR & """></TD></TABLE></TD></TR>")
        End If
        Response.Write("</TABLE>")

        oRS = Nothing
        data.cnnConnection.Close()
        data = Nothing
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Page_Load's IsDate test turns text that is not a date into today's date.
        Response.Redirect("Summary.aspx?SummaryDate=" & txtDate.Text)
    End Sub

    Private Sub Calendar1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calendar1.SelectionChanged
        ' SelectedDate becomes text in the server's short date form before it goes into the query
        ' string.
        txtDate.Text = Calendar1.SelectedDate
        Response.Redirect("Summary.aspx?SummaryDate=" & txtDate.Text)
    End Sub

End Class
