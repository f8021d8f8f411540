' Turns a SQL query held in session state into a Crystal Reports Excel export and sends it as the
' whole HTTP response. Page_Load reads the query and passes it to initReport. initReport runs it
' over an SMDRData ADO connection, converts the Recordset with getDataSetFromRS, and picks one of
' three report classes by the session key strSort. setReportViewer binds the data to the chosen
' report before its comment text is set and the report is exported.
Imports System
Imports System.Web
Imports Microsoft.VisualBasic
Imports CrystalDecisions.Web
Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.CrystalReports.Engine
Imports System.IO

Public Class ReportXLS
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents CrystalReportViewer1 As CrystalDecisions.Web.CrystalReportViewer

    Private designerPlaceholderDeclaration As System.Object

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region
    
    Private ds As DataSet
    Private strFromDate As String
    Private strToDate As String
    Private str_SQL As String

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Session returns Nothing for a missing key, and VB compares Nothing as equal to "", so a
        ' missing query exits the same way as an empty one.
        str_SQL = Session("strSQL")
        If str_SQL = "" Then
            Exit Sub
        End If
        initReport(str_SQL)
    End Sub

    ''' <summary>
    ''' Each branch ends in Response.End, which stops the request, so the cleanup after the Select
    ''' runs only when strSort matches none of EXT, DATE or ACCT.
    ''' </summary>
    Private Sub initReport(ByVal SQL As String)
        Dim data As New SMDRData
        Dim oRS As ADODB.Recordset
        Dim crReport As Object
        
        data.InitRecordNavigation()
        oRS = data.cnnConnection.Execute(SQL)
        ds = getDataSetFromRS(oRS, "SMDR")
        
        Select Case Session("strSort")
            Case "EXT"
                Dim rptExt As New ByExtReport1
                setReportViewer(ds, rptExt)

                ' crReport is an Object, so the text of the report's "Comment" object is set by
                ' late binding; it puts the session's date range into the exported sheet.
                crReport = rptExt.ReportDefinition.ReportObjects("Comment")
                crReport.text = "Calls From: - " & Session("FromDate") & " through " & Session("ToDate")
                Dim myStream As MemoryStream
                Dim strFileName As String
                ' Slashes can't appear in a file name, so a short date such as m/d/yyyy becomes
                ' m-d-yyyy.xls; the form follows the server's culture.
                strFileName = Replace(Date.Now().ToShortDateString(), "/", "-") & ".xls"
                myStream = rptExt.ExportToStream(ExportFormatType.Excel)

                ' Closed here because Response.End below stops execution before the cleanup at the
                ' end of the method.
                data.cnnConnection.Close()
                With HttpContext.Current.Response
                    ' Clearing content and headers discards whatever the page already buffered, so
                    ' the body is only the Excel bytes.
                    .ClearContent()
                    .ClearHeaders()
                    .ContentType = "application/xls"
                    .AddHeader("Content-Disposition", "inline; filename=" & strFileName)
                    .BinaryWrite(myStream.ToArray)
                    .End()
                End With

            Case "DATE"
                Dim rptDate As New ByDateReport1
                setReportViewer(ds, rptDate)

                crReport = rptDate.ReportDefinition.ReportObjects("Comment")
                crReport.text = "Calls From: - " & Session("FromDate") & " through " & Session("ToDate")
                Dim myStream As MemoryStream
                Dim strFileName As String
                strFileName = Replace(Date.Now().ToShortDateString(), "/", "-") & ".xls"
                myStream = rptDate.ExportToStream(ExportFormatType.Excel)

                data.cnnConnection.Close()
                With HttpContext.Current.Response
                    .ClearContent()
                    .ClearHeaders()
                    .ContentType = "application/xls"
                    .AddHeader("Content-Disposition", "inline; filename=" & strFileName)
                    .BinaryWrite(myStream.ToArray)
                    .End()
                End With

            Case "ACCT"
                Dim rptAcct As New ByAcctReport1
                setReportViewer(ds, rptAcct)

                crReport = rptAcct.ReportDefinition.ReportObjects("Comment")
                crReport.text = "Calls From: - " & Session("FromDate") & " through " & Session("ToDate")
                Dim myStream As MemoryStream
                Dim strFileName As String
                strFileName = Replace(Date.Now().ToShortDateString(), "/", "-") & ".xls"
                myStream = rptAcct.ExportToStream(ExportFormatType.Excel)

                data.cnnConnection.Close()
                With HttpContext.Current.Response
                    .ClearContent()
                    .ClearHeaders()
                    .ContentType = "application/xls"
                    .AddHeader("Content-Disposition", "inline; filename=" & strFileName)
                    .BinaryWrite(myStream.ToArray)
                    .End()
                End With
        End Select
        
        oRS = Nothing
        data.cnnConnection.Close()
        data = Nothing
    End Sub

    ''' <summary>
    ''' The late-bound parameter lets any of the three report classes pass through; the DataSet
    ''' becomes the report's data and the report is also attached to the page viewer.
    ''' </summary>
    Private Sub setReportViewer(ByVal ds As DataSet, ByVal crReport As Object)
        crReport.SetDataSource(ds)
        CrystalReportViewer1.ReportSource = crReport
    End Sub

    ''' <summary>
    ''' Uses the OleDbDataAdapter.Fill overload that reads an ADO Recordset, putting its rows into a
    ''' table named sTable inside a new DataSet named Recordset, with no connection or command on
    ''' the adapter.
    ''' </summary>
    Public Function getDataSetFromRS(ByVal rsResult As ADODB.Recordset, ByVal sTable As String) As DataSet
        getDataSetFromRS = New DataSet("Recordset")
        
        With New OleDb.OleDbDataAdapter
            .Fill(getDataSetFromRS, rsResult, sTable)
        End With
    End Function

End Class
