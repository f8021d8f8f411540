' Shows a Crystal Reports view of SMDR call records for a date range. Page_Load sends users
' without a login session back to login.aspx. It then reads the query, dates, range text and sort
' key from session state, which the calling page sets. If there is no query, it builds a default
' one for the last seven days, sorted by extension. initReport runs the query, copies the rows
' into a DataSet, and binds it to the report class chosen by the sort key. Because of this, the
' page fields must be filled before initReport runs.
Option Strict Off
Option Explicit On
Imports System.Web
Enum IniItemTypeEnum
    GetKeys
    GetValues
    GetKeysAndValues
End Enum

Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents CrystalReportViewer1 As CrystalDecisions.Web.CrystalReportViewer
    Protected WithEvents DropDownList1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents Calendar1 As System.Web.UI.WebControls.Calendar
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents TextFromDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button3 As System.Web.UI.WebControls.Button
    Protected WithEvents Calendar2 As System.Web.UI.WebControls.Calendar
    Protected WithEvents TextToDate As System.Web.UI.WebControls.TextBox
    Protected WithEvents Button4 As System.Web.UI.WebControls.Button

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
    ''' Report instance that Button5_Click exports to PDF.
    ''' </summary>
    Dim cReport As New ByExtReport1
    ''' <summary>
    ''' Filled by initReport from the query results and passed to the chosen report.
    ''' </summary>
    Dim ds As DataSet

    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Dim strFromDate As String
    Dim strToDate As String
    Dim str_SQL As String
    Dim strRange As String
    Dim strSort As String 'sort by ext, acct, or date

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dTo As Date
        ' With Option Strict Off, a missing session value compares equal to "", so a user who
        ' never logged in is also redirected. Response.End stops the page before any report is
        ' built.
        If Session("LoginAs") = "" Then
            Response.Write("<script>" & vbCrLf)
            ' Replaces the parent window's location, so the login page is not loaded inside the
            ' frame that holds this page.
            Response.Write("parent.location.replace('login.aspx');")
            Response.Write("<" & "/" & "script>")
            Response.End()
        End If

        ' Stops the browser from storing the call-record report.
        Response.Cache.SetNoStore()

        Label1.Text = Now.ToLongTimeString

        strFromDate = Session("FromDate")
        strToDate = Session("ToDate")
        str_SQL = Session("strSQL")
        strRange = Session("strRange")
        strSort = Session("strSort") 'this has to be set in the calling page along w/ strSQL

        ' An empty query means the calling page set nothing, so the defaults are written to the
        ' session and also copied into the fields below.
        If str_SQL = "" Then
            'set default date:  current date - 7 days
            Session("FromDate") = System.DateTime.Now.AddDays(-7).ToShortDateString
            Session("ToDate") = System.DateTime.Now.ToShortDateString
            ' Session keys are compared without regard to case, so the "strSort" read above finds
            ' this value.
            Session("strSORT") = "EXT"
            ' The short-date string is converted back to a Date through late binding.
            dTo = Session("ToDate")
            ' The # characters delimit Jet date literals. The upper bound is ToDate plus one day,
            ' so a call at 3 PM on ToDate still falls before the next midnight and is included.
            str_SQL = "Select * FROM SMDR WHERE smdrDATE >= #" & SMDRData.JetDate(CDate(Session("FromDate"))) & "# AND smdrDATE <= #" & SMDRData.JetDate(DateAdd(DateInterval.Day, 1, dTo)) & "# ORDER BY smdrExtension"
            strFromDate = Session("FromDate")
            strToDate = Session("ToDate")
            strSort = Session("strSORT")
        End If

        'call initReport with this SQL if you are assigning it in this page, else it will be sent from the calling page
        initReport(str_SQL)
    End Sub

    ''' <summary>
    ''' Runs the SQL, binds the results to one of three report classes chosen by strSort, and writes
    ''' a header line into the report's "Comment" object.
    ''' </summary>
    Private Sub initReport(ByVal SQL As String)
        Dim cnn As New SMDRData
        Dim rs As ADODB.Recordset
        Dim reportDate As Object
        Dim cByExtReport As ByExtReport1
        Dim cByDateReport As ByDateReport1
        Dim cByAcctReport As ByAcctReport1

        ' Called before cnnConnection is used to run the query.
        cnn.InitRecordNavigation()
        rs = cnn.cnnConnection.Execute(SQL)
        ds = getDataSetFromRS(rs, "SMDR")

        ' Matching is case-sensitive. Any value other than EXT, DATE or ACCT binds no report, and
        ' the viewer is left as it was.
        Select Case strSort
            Case "EXT"
                cByExtReport = New ByExtReport1
                setReportViewer(ds, cByExtReport)
                ' The report object is held as Object, so setting text below is resolved at run
                ' time.
                reportDate = cByExtReport.ReportDefinition.ReportObjects.Item("Comment")
                reportDate.text = "Calls By Extension: - " & strFromDate & " through " & strToDate & " - " & strRange
            Case "DATE"

                cByDateReport = New ByDateReport1
                setReportViewer(ds, cByDateReport)
                reportDate = cByDateReport.ReportDefinition.ReportObjects.Item("Comment")
                reportDate.text = "Calls By Date: - " & strFromDate & " through " & strToDate & " - " & strRange
            Case "ACCT"

                cByAcctReport = New ByAcctReport1
                setReportViewer(ds, cByAcctReport)
                reportDate = cByAcctReport.ReportDefinition.ReportObjects.Item("Comment")
                reportDate.text = "Calls By Account Code: - " & strFromDate & " through " & strToDate & " - " & strRange
        End Select

        ' The report now reads from the in-memory DataSet, so the recordset and connection can be
        ' released.
        rs = Nothing
        cnn.cnnConnection.Close()
        cnn = Nothing
    End Sub
    ''' <summary>
    ''' crReport is typed as Object so that any of the three report classes can be passed in, and
    ''' SetDataSource is resolved at run time.
    ''' </summary>
    Private Sub setReportViewer(ByVal ds As DataSet, ByVal crReport As Object)

        crReport.SetDataSource(ds)
        CrystalReportViewer1.ReportSource = crReport
        CrystalReportViewer1.Visible = True

    End Sub

    ' Function to Convert Recordset to DataSet
    Function getDataSetFromRS(ByVal rsResult As ADODB.Recordset, ByVal sTable As String) As DataSet


        Dim dsCursor As New DataSet("Recordset")
        Dim daCursor As New OleDb.OleDbDataAdapter

        ' This OleDbDataAdapter.Fill overload copies the rows of the ADO recordset into a table
        ' named sTable in the new DataSet.
        daCursor.Fill(dsCursor, rsResult, sTable)

        Return dsCursor

    End Function

    ''' <summary>
    ''' Sends cReport to the browser as an inline PDF. The response is cleared first and ended
    ''' afterwards, so no page HTML is mixed into the PDF bytes.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim fileName As String = "incident_count_detailed.pdf"
        Dim stream As System.IO.MemoryStream = cReport.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat)

        Dim currentResponse As HttpResponse = System.Web.HttpContext.Current.Response
        currentResponse.ClearContent()
        currentResponse.ClearHeaders()
        currentResponse.ContentType = "application/pdf"
        currentResponse.AddHeader("Content-Disposition", "inline; filename=" & fileName)
        currentResponse.BinaryWrite(stream.ToArray())
        currentResponse.[End]()
        currentResponse = Nothing
    End Sub

End Class
