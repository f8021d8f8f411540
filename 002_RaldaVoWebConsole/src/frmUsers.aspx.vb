' Administers login accounts stored in the Users table. Page_Load sends the parent frame to
' login.aspx unless the session shows a login with level 1 or more. On the first request it fills
' DropDownList1 with every UserID and loads the selected user's level and password into the edit
' controls. The delete, update and add buttons each open their own SMDRData connection, run one
' statement, close it, and rebuild the list through setUserListFromSQL. That call reselects and
' reloads a user, so the list and the edit fields stay in step. The INSTALLER and admin accounts
' cannot be deleted.
Imports System
Imports ADODB

Public Class frmUsers
    Inherits System.Web.UI.Page


#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents DropDownList1 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Button2 As System.Web.UI.WebControls.Button
    Protected WithEvents DropDownList2 As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label4 As System.Web.UI.WebControls.Label
    Protected WithEvents Label5 As System.Web.UI.WebControls.Label
    Protected WithEvents txtUserID As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents Label6 As System.Web.UI.WebControls.Label
    Protected WithEvents Button3 As System.Web.UI.WebControls.Button
    Protected WithEvents Label7 As System.Web.UI.WebControls.Label
    Protected WithEvents txtNewUser As System.Web.UI.WebControls.TextBox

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
        'Put user code to initialize the page here
        If Session("LoginAs") = "" Then
            Response.Write("<script>" & vbCrLf)
            Response.Write("parent.location.replace('login.aspx');")
            Response.Write("</script>")
            Response.End()
        End If

        ' Level 0, which Button3 gives to new accounts, is turned away by this check.
        If Session("LoginLevel") < 1 Then
            Response.Write("<script>" & vbCrLf)
            Response.Write("parent.location.replace('login.aspx');")
            Response.Write("</script>")
            Response.End()
        End If

        ' On postbacks the list is left as the browser returned it, so the click and selection
        ' handlers act on the user's current choice.
        If Not IsPostBack Then
            Call setUserListFromSQL()
        End If


    End Sub

#Region " Set UserList From SQL(s) "

    ''' <summary>
    ''' Changing the chosen user reloads the level, ID and password fields for that user.
    ''' </summary>
    Private Sub DropDownList1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownList1.SelectedIndexChanged
        getUserFromSQL()
    End Sub

#End Region

#Region " Populate User List From SQL(s) "

    Private Sub setUserListFromSQL()
        ' Cleared first, so each rebuild, including those after delete, update and insert, lists
        ' each stored UserID exactly once.
        DropDownList1.Items.Clear()
        Dim smdr As New SMDRData
        Dim oRs As New Recordset
        smdr.InitRecordNavigation()
        Dim sSQL As String = "SELECT * FROM USERS"
        oRs = smdr.cnnConnection.Execute(sSQL)

        While Not oRs.EOF
            Me.DropDownList1.Items.Add(oRs("UserID").Value)
            oRs.MoveNext()
        End While
        oRs = Nothing
        smdr.cnnConnection.Close()
        smdr = Nothing
        ' Selects the first user and loads it, so after any rebuild the fields describe the
        ' selected entry rather than the user just edited.
        DropDownList1.SelectedIndex = 0
        getUserFromSQL()


    End Sub

#End Region

#Region " Get User From SQL(s) "

    Private Sub getUserFromSQL()
        ' Greys out delete and level change for the two built-in accounts. Button1_Click repeats
        ' this check on the server.
        If DropDownList1.SelectedValue = "INSTALLER" Or DropDownList1.SelectedValue = "admin" Then
            Button1.Enabled = False
            DropDownList2.Enabled = False

        Else
            Button1.Enabled = True
            DropDownList2.Enabled = True
        End If
        Dim smdr As New SMDRData
        Dim oRs As New Recordset
        smdr.InitRecordNavigation()
        ' Quotes in the UserID are doubled to keep it inside the literal. If no row matches, the
        ' loop never runs and the fields keep their previous values.
        Dim sSQL As String = "SELECT * FROM USERS WHERE UserID= '" & Replace(DropDownList1.SelectedItem.ToString, "'", "''") & "'"
        oRs = smdr.cnnConnection.Execute(sSQL)

        While Not oRs.EOF
            ' SelectedValue must equal one of DropDownList2's item values, or ASP.NET throws. The
            ' stored Level therefore has to be one the list offers.
            Me.DropDownList2.SelectedValue = oRs("Level").Value
            Me.txtUserID.Text = oRs("UserID").Value
            Me.txtPassword.Text = oRs("Password").Value
            oRs.MoveNext()
        End While
        oRs = Nothing
        smdr.cnnConnection.Close()
        smdr = Nothing
    End Sub

#End Region

#Region " Delete User From SQL(s) "

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If DropDownList1.SelectedValue = "INSTALLER" Or DropDownList1.SelectedValue = "admin" Then
            Label7.Text = "You can not delete the accounts INSTALLER or admin"
            Exit Sub
        End If
        Dim smdr As New SMDRData
        Dim oRs As New Recordset
        smdr.InitRecordNavigation()
        ' Jet accepts the DELETE * form. The row is matched on the selected UserID, not on
        ' txtUserID.
        Dim sSQL As String = "DELETE * FROM Users WHERE UserID= '" & Replace(DropDownList1.SelectedItem.ToString, "'", "''") & "'"
        oRs = smdr.cnnConnection.Execute(sSQL)
        smdr.cnnConnection.Close()
        oRs = Nothing
        smdr = Nothing
        ' The name is read before the rebuild, because the rebuild moves the selection to the
        ' first user.
        Label7.Text = "UserID: " & DropDownList1.SelectedItem.ToString & " has been deleted."
        Call setUserListFromSQL()

    End Sub

#End Region

#Region " Update User From SQL(s) "

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Dim smdr As New SMDRData
        smdr.InitRecordNavigation()
        Dim sSQL As String

        Try
            ' CInt throws on a non-numeric level, and the Catch shows that message in Label7
            ' without running the UPDATE.
            Dim intLevel As Integer = CInt(DropDownList2.SelectedValue)
            ' Only the password and level change. The UserID in the WHERE clause comes from the
            ' dropdown, so edits typed into txtUserID are never saved.
            sSQL = "UPDATE [Users] SET [Password] = '" & Replace(txtPassword.Text, "'", "''") & "', [Level] = " & intLevel.ToString() & " WHERE [UserID] = '" & Replace(DropDownList1.SelectedItem.ToString, "'", "''") & "'"
            smdr.cnnConnection.Execute(sSQL)
            smdr.cnnConnection.Close()
            smdr = Nothing
            Label7.Text = "UserID: " & DropDownList1.SelectedItem.ToString & " has been updated."
            Call setUserListFromSQL()
        Catch ex As Exception
            Label7.Text = ex.Message
        End Try
    End Sub

#End Region

#Region " New User From SQL(s) "

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Dim strNewUser As String = txtNewUser.Text

        If strNewUser = "" Then
            Label7.Text = "Please enter a UserID to add."
            Exit Sub
        End If

        Dim smdr As New SMDRData
        smdr.InitRecordNavigation()
        Dim strSQL As String

        Try
            ' New accounts start with password 1234 and level 0, so they cannot open this page
            ' until an administrator raises their level.
            strSQL = "INSERT INTO [Users] ([UserID],[Password],[Level]) VALUES ('" & Replace(strNewUser, "'", "''") & "','1234',0)"
            smdr.cnnConnection.Execute(strSQL)
            smdr.cnnConnection.Close()
            smdr = Nothing
            Label7.Text = "UserID: " & strNewUser & " has been created."
            Call setUserListFromSQL()
            ' Runs after the rebuild so the new UserID is in the list. The explicit getUserFromSQL
            ' then replaces the first user's details with the new account's.
            Me.DropDownList1.SelectedValue = strNewUser
            getUserFromSQL()
            Me.txtNewUser.Text = ""

        Catch ex As Exception
            ' Any failure of the insert or reselect lands here, and the list is not rebuilt.
            Label7.Text = ex.Message
        End Try
    End Sub

#End Region

End Class
