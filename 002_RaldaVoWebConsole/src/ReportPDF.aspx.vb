' Turns a query stored in session state into a PDF report sent straight to the browser. Page_Load
' reads the SQL that ReportSelector puts in Session("strSQL"). initReport runs that SQL over an
' SMDRData connection and copies the ADODB recordset into a DataSet through getDataSetFromRS. It
' then picks one of three report classes by Session("strSort"), binds the DataSet through
' setReportViewer, and writes the FromDate and ToDate session values into the report's Comment
' object. The report's PDF export replaces the whole response.
Imports System.IO
Imports System.Web

Public Class ReportPDF
	Inherits System.Web.UI.Page

	Dim ds As DataSet
	Dim strFromDate As String
	Dim strToDate As String
	Dim str_SQL As String

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub
	Protected WithEvents CrystalReportViewer1 As CrystalDecisions.Web.CrystalReportViewer

	'NOTE: The following placeholder declaration is required by the Web Form Designer.
	'Do not delete or move it.
	Private designerPlaceholderDeclaration As System.Object

	Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
		'CODEGEN: This method call is required by the Web Form Designer
		'Do not modify it using the code editor.
		InitializeComponent()
	End Sub

#End Region

	Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		str_SQL = Session("strSQL")

		' Nothing compares equal to "" in Visual Basic, so a session without strSQL also stops
		' here, and the page loads with no report bound.
		If str_SQL = "" Then Exit Sub
		Call initReport(str_SQL)
	End Sub

	Private Sub initReport(ByVal SQL As String)
		Dim cnSMDR As New SMDRData
		Dim rsTemp As ADODB.Recordset
		Dim rptTemp As Object
		Dim rpt_byExt_portrait As ByExtReport1
		Dim streamExt As MemoryStream
		Dim filenameExt As String
		Dim rpt_byDate_landscape As ByDateReport1
		Dim stream As MemoryStream
		Dim filename As String

		Dim rpt_byACCT_portrait As ByAcctReport1
		Dim streamAcct As MemoryStream

		Dim filenameAcct As String

		cnSMDR.InitRecordNavigation()

		rsTemp = cnSMDR.cnnConnection.Execute(SQL)
		ds = getDataSetFromRS(rsTemp, "SMDR")

		' Only EXT, DATE and ACCT produce a PDF, and the three branches differ only in their
		' report class; any other value leaves the normal page response.
		Select Case Session("strSort")
			Case "EXT"
				'portrait

				rpt_byExt_portrait = New ByExtReport1
				Call setReportViewer(ds, rpt_byExt_portrait)

				' Item looks the object up by name, so each report layout needs one called
				' Comment; rptTemp is Object, so .text is resolved at run time.
				rptTemp = rpt_byExt_portrait.ReportDefinition.ReportObjects.Item("Comment")
				rptTemp.text = "Calls From: - " & Session("FromDate") & " through " & Session("ToDate")

				'Return the PDF file
				filenameExt = "incident_count_detailed.pdf"
				streamExt = rpt_byExt_portrait.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat)
				' Response.End ends the request by aborting the thread, so the cleanup after End
				' Select runs only when no case matched; the connection is closed here first for
				' that reason.
				cnSMDR.cnnConnection.Close()
				With HttpContext.Current.Response
					' Clearing content and headers drops any buffered page output, so the body
					' holds only PDF bytes; inline asks the browser to display the file rather
					' than save it.
					.ClearContent()
					.ClearHeaders()
					.ContentType = "application/pdf"
					.AddHeader("Content-Disposition", "inline; filename=" & filenameExt)
					.BinaryWrite(streamExt.ToArray())
					.[End]()
				End With

			Case "DATE"

				rpt_byDate_landscape = New ByDateReport1
				Call setReportViewer(ds, rpt_byDate_landscape)

				rptTemp = rpt_byDate_landscape.ReportDefinition.ReportObjects.Item("Comment")
				rptTemp.text = "Calls From: - " & Session("FromDate") & " through " & Session("ToDate")

				'Return the PDF file
				filename = "incident_count_detailed.pdf"
				stream = rpt_byDate_landscape.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat)
				cnSMDR.cnnConnection.Close()
				With HttpContext.Current.Response
					.ClearContent()
					.ClearHeaders()
					.ContentType = "application/pdf"
					.AddHeader("Content-Disposition", "inline; filename=" & filename)
					.BinaryWrite(stream.ToArray())
					.[End]()
				End With

			Case "ACCT"
				'portrait

				rpt_byACCT_portrait = New ByAcctReport1
				Call setReportViewer(ds, rpt_byACCT_portrait)

				rptTemp = rpt_byACCT_portrait.ReportDefinition.ReportObjects.Item("Comment")
				rptTemp.text = "Calls From: - " & Session("FromDate") & " through " & Session("ToDate")

				'Return the PDF file
				filenameAcct = "incident_count_detailed.pdf"
				streamAcct = rpt_byACCT_portrait.ExportToStream(CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat)
				cnSMDR.cnnConnection.Close()
				With HttpContext.Current.Response
					.ClearContent()
					.ClearHeaders()
					.ContentType = "application/pdf"
					.AddHeader("Content-Disposition", "inline; filename=" & filenameAcct)
					.BinaryWrite(streamAcct.ToArray())
					.[End]()
				End With

		End Select

		rsTemp = Nothing
		cnSMDR.cnnConnection.Close()
		cnSMDR = Nothing

	End Sub

	Private Sub setReportViewer(ByVal ds As DataSet, ByVal crReport As Object)
		' Because crReport is typed Object, any of the three report classes fits, and
		' SetDataSource is bound late.
		crReport.SetDataSource(ds)
		CrystalReportViewer1.ReportSource = crReport
	End Sub

	Function getDataSetFromRS(ByVal rsResult As ADODB.Recordset, ByVal sTable As String) As DataSet

		Dim myDataSet As DataSet = New DataSet("Recordset")
		Dim myAdapter As New OleDb.OleDbDataAdapter()
		' This Fill overload reads the ADODB recordset and adds its rows to a DataTable named
		' sTable, inside a DataSet named Recordset.
		myAdapter.Fill(myDataSet, rsResult, sTable)
		Return myDataSet

	End Function

	Private Sub ExportToPDF()


	End Sub

End Class
