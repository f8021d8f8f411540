''' <summary>
''' Login page that shows a server URL built from the host's first IP address on every request,
''' including postbacks. On a button click it checks the entered user ID and password against the
''' Users table with a parameterized ADO command. A match stores the user ID and the row's Level in
''' session and redirects to Default.htm. chkLogin uses the connection of a new SMDRData after
''' InitRecordNavigation and closes it once the result is read.
''' </summary>
Public Class Login
    Inherits System.Web.UI.Page
    Protected WithEvents Button1 As System.Web.UI.WebControls.Button
    Protected WithEvents Image2 As System.Web.UI.WebControls.Image
    Protected WithEvents Label1 As System.Web.UI.WebControls.Label
    Protected WithEvents Label2 As System.Web.UI.WebControls.Label
    Protected WithEvents Label3 As System.Web.UI.WebControls.Label
    Protected WithEvents txtUser As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPassword As System.Web.UI.WebControls.TextBox
    Protected WithEvents lblServerURL As System.Web.UI.WebControls.Label

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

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
        getRaldaVoURL()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' When the check fails, nothing is shown and the page simply renders again.
        If chkLogin(txtUser.Text, txtPassword.Text) Then
            Response.Redirect("Default.htm")
        End If

    End Sub

    Private Function chkLogin(ByVal UserID As String, ByVal PassWord As String) As Boolean
        With New SMDRData
            .InitRecordNavigation()
            ' The two question marks are filled by position, so the Append calls below must keep
            ' UserID first and Password second.
            Dim strSql As String = "Select * FROM Users WHERE UserID = ? AND Password = ?"
            Dim cmdLogin As New ADODB.Command
            cmdLogin.ActiveConnection = .cnnConnection
            cmdLogin.CommandText = strSql
            ' The size is at least 1, so an empty input still gets a nonzero size. For example, ""
            ' gives 1 and "bob" gives 3.
            cmdLogin.Parameters.Append(cmdLogin.CreateParameter("UserID", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(UserID), 1), UserID))
            cmdLogin.Parameters.Append(cmdLogin.CreateParameter("Password", ADODB.DataTypeEnum.adVarWChar, ADODB.ParameterDirectionEnum.adParamInput, Math.Max(Len(PassWord), 1), PassWord))
            Dim adoTmp As ADODB.Recordset = cmdLogin.Execute()
            ' EOF right after Execute means no row matched. Any returned row counts as success,
            ' and Level is read from the first row.
            If adoTmp.EOF Then
                chkLogin = False
                Session("LoginAs") = ""
            Else
                chkLogin = True
                Session("LoginAs") = UserID
                Session("LoginLevel") = adoTmp.Fields("Level").Value
            End If
            adoTmp = Nothing
            ' The connection is closed on both the match path and the no-match path.
            .cnnConnection.Close()
        End With
    End Function

    Private Sub getRaldaVoURL()
        Dim strServerURL As Object = System.Net.Dns.GetHostByName(System.Net.Dns.GetHostName).AddressList
        lblServerURL.Text = "http://" & strServerURL(0).ToString
    End Sub

End Class
