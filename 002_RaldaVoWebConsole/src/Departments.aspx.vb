''' <summary>
''' Lists the Department rows that the department summaries join the calls to, and adds and
''' deletes them (for users of level 1 or more; Summary links here).
''' </summary>
Public Class Departments
    Inherits System.Web.UI.Page
    Protected WithEvents lstDepartments As System.Web.UI.WebControls.ListBox
    Protected WithEvents btnDelete As System.Web.UI.WebControls.Button
    Protected WithEvents txtDepartment As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtExtension As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtName As System.Web.UI.WebControls.TextBox
    Protected WithEvents btnAdd As System.Web.UI.WebControls.Button

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Session values are Objects, so a visitor with no login session, whose LoginLevel is
        ' missing, also compares below 1 and is sent to login; the script replaces the whole frame
        ' set, not just this frame.
        If Session("LoginLevel") < 1 Then
            Response.Write("<script>" & vbCrLf)
            Response.Write("parent.location.replace('login.aspx');")
            Response.Write("</script>")
            ' Response.End stops the page here, so such a user gets neither the list nor the form.
            Response.End()
        End If
        If Not IsPostBack Then
            Call setDepartmentList()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list on first load and after each add or delete; each item reads "Department -
    ''' Extension - Name" and carries only the extension as its value.
    ''' </summary>
    Private Sub setDepartmentList()
        lstDepartments.Items.Clear()
        Dim smdr As New SMDRData
        smdr.InitRecordNavigation()
        Dim oRs As ADODB.Recordset = smdr.cnnConnection.Execute("SELECT Department, Extension, Name FROM Department ORDER BY Department, Extension")
        While Not oRs.EOF
            lstDepartments.Items.Add(New ListItem(oRs("Department").Value & " - " & oRs("Extension").Value & " - " & oRs("Name").Value, oRs("Extension").Value))
            oRs.MoveNext()
        End While
        smdr.cnnConnection.Close()
    End Sub

    ''' <summary>
    ''' Runs one statement whose ? markers take the values in order, each as Unicode text sized by
    ''' its length but at least 1, so an empty box gives size 1 and "201" gives 3.
    ''' </summary>
    Private Sub ExecuteWithValues(ByVal sql As String, ByVal ParamArray values() As String)
        Dim smdr As New SMDRData
        smdr.InitRecordNavigation()
        Dim cmd As New ADODB.Command
        cmd.ActiveConnection = smdr.cnnConnection
        cmd.CommandText = sql
        For Each value As String In values
            cmd.Parameters.Append(cmd.CreateParameter("", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(value), 1), value))
        Next
        cmd.Execute()
        smdr.cnnConnection.Close()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ExecuteWithValues("INSERT INTO Department (Department, Extension, Name) VALUES (?, ?, ?)", txtDepartment.Text, txtExtension.Text, txtName.Text)
        ' The department box keeps its text, so the next row can go into the same department.
        txtExtension.Text = ""
        txtName.Text = ""
        Call setDepartmentList()
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        If lstDepartments.SelectedItem Is Nothing Then Exit Sub
        ' The value is the extension alone, so every Department row with that extension is
        ' removed, whatever its department.
        ExecuteWithValues("DELETE FROM Department WHERE Extension = ?", lstDepartments.SelectedValue)
        Call setDepartmentList()
    End Sub
End Class
