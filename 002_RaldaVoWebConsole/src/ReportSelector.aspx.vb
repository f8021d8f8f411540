' Collects a date range, an extension filter and a sort choice, then turns them into a Jet SQL
' query plus session values that ReportPDF reads. Page_Load turns away callers without a LoginAs
' session value and fills in defaults on first load, and the buttons and calendars let the user
' pick each date into its text box. The HTML button runs SetStringSQL, which writes strSQL,
' strSort, FromDate, ToDate and strRange into the session, and then opens Loading.aspx in the
' window named main.
Imports System.Web.UI.WebControls

Public Class ReportSelector
	Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

	'This call is required by the Web Form Designer.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

	End Sub
	Protected WithEvents Button3 As System.Web.UI.WebControls.Button
	Protected WithEvents TextToDate As System.Web.UI.WebControls.TextBox
	Protected WithEvents Button2 As System.Web.UI.WebControls.Button
	Protected WithEvents TextFromDate As System.Web.UI.WebControls.TextBox
	Protected WithEvents Label4 As System.Web.UI.WebControls.Label
	Protected WithEvents Label3 As System.Web.UI.WebControls.Label
	Protected WithEvents Label2 As System.Web.UI.WebControls.Label
	Protected WithEvents Calendar1 As System.Web.UI.WebControls.Calendar
	Protected WithEvents Calendar2 As System.Web.UI.WebControls.Calendar
	Protected WithEvents Button4 As System.Web.UI.HtmlControls.HtmlInputButton
	Protected WithEvents Panel1 As System.Web.UI.WebControls.Panel
	Protected WithEvents Panel2 As System.Web.UI.WebControls.Panel
	Protected WithEvents Panel3 As System.Web.UI.WebControls.Panel
	Protected WithEvents Panel4 As System.Web.UI.WebControls.Panel
	Protected WithEvents Panel5 As System.Web.UI.WebControls.Panel
	Protected WithEvents Dropdownlist2 As System.Web.UI.WebControls.DropDownList
	Protected WithEvents Label1 As System.Web.UI.WebControls.Label
	Protected WithEvents Label5 As System.Web.UI.WebControls.Label
	Protected WithEvents Label6 As System.Web.UI.WebControls.Label
	Protected WithEvents HyperLink1 As System.Web.UI.WebControls.HyperLink
	Protected WithEvents dListSort As System.Web.UI.WebControls.DropDownList
	Protected WithEvents txtFromExt As System.Web.UI.WebControls.TextBox
	Protected WithEvents txtToExt As System.Web.UI.WebControls.TextBox
	Protected WithEvents HyperLink2 As System.Web.UI.WebControls.HyperLink
	Protected WithEvents Hyperlink3 As System.Web.UI.WebControls.HyperLink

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
		' A missing LoginAs also equals "" here; the script sends the parent frame to login.aspx,
		' and Response.End stops the rest of the page.
		If Session("LoginAs") = "" Then
			Response.Write("<script>" & vbCrLf)
			Response.Write("parent.location.replace('login.aspx');")
			Response.Write("</script>")
			Response.End()
		End If
		' Defaults are set only on first load, so postbacks keep the user's edits; on 3/10 the
		' range shows 3/3 through 3/10, in the current culture's short date format.
		If Not IsPostBack Then
			TextFromDate.Text = DateAdd(DateInterval.Day, -7, Now()).ToShortDateString()
			TextToDate.Text = Now().ToShortDateString

			Dim li As ListItem = dListSort.Items(0)
			'set the first item in the drop down list as selected
			li.Selected = True

			Dim lin As ListItem = Dropdownlist2.Items(0)
			'set the first item in the drop down list as selected
			lin.Selected = True

		End If

	End Sub

	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
		' Opening one calendar closes the other, so at most one is shown at a time.
		Calendar1.Visible = Not Calendar1.Visible
		Calendar2.Visible = False
	End Sub

	Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
		Calendar2.Visible = Not Calendar2.Visible
		Calendar1.Visible = False
	End Sub


	Private Sub Calendar1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendar1.SelectionChanged
		TextFromDate.Text = Calendar1.SelectedDate.ToShortDateString()
		Calendar1.Visible = False
	End Sub

	Private Sub Calendar2_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Calendar2.SelectionChanged
		TextToDate.Text = Calendar2.SelectedDate.ToShortDateString()
		Calendar2.Visible = False
	End Sub

	Private Sub Button4_ServerClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.ServerClick
		SetStringSQL()
		Response.Write("<script>window.open('Loading.aspx','main');</script>")
	End Sub

	Private Sub SetStringSQL()

		' CDate parses with the current culture and raises an error on text that isn't a date, in
		' which case no session value is changed.
		Dim dateTo As Date = CDate(TextToDate.Text)
		Dim dateFrom As Date = CDate(TextFromDate.Text)
		' The upper bound is the day after To: with To = 3/10 the filter is smdrDATE <= 3/11,
		' which keeps calls made at any time on 3/10.
		Dim str_SQL As String = "Select * FROM SMDR WHERE smdrDATE >= #" & SMDRData.JetDate(dateFrom) & "# AND smdrDATE <= #" & SMDRData.JetDate(DateAdd(DateInterval.Day, 1, dateTo)) & "# "

		Select Case Dropdownlist2.SelectedValue
			Case "Range"
				' Extensions compare as text, so a range of 100 to 200 also matches 1000; doubling
				' quotes keeps a typed apostrophe inside the Jet string literal.
				str_SQL = str_SQL & "AND smdrExtension >='" & Replace(txtFromExt.Text, "'", "''") & "' AND smdrExtension <= '" & Replace(txtToExt.Text, "'", "''") & "' "
				Session("strRange") = "Extension Range = " & txtFromExt.Text & " - " & txtToExt.Text
			Case "Single"
				str_SQL = str_SQL & "AND smdrExtension = '" & Replace(txtFromExt.Text, "'", "''") & "' "
				Session("strRange") = "Extension " & txtFromExt.Text
			' The list value Else adds no extension filter; an unlisted value also adds none but
			' leaves strRange as it was.
			Case "Else"
				Session("strRange") = "All Extensions"
			Case Else

		End Select

		str_SQL = str_SQL & "ORDER BY smdrDate"

		Session("FromDate") = dateFrom.ToShortDateString
		Session("ToDate") = dateTo.ToShortDateString
		' ReportPDF picks its layout from this value: EXT, DATE or ACCT.
		Session("strSort") = dListSort.SelectedItem.Value
		Session("strSQL") = str_SQL
	End Sub

End Class
