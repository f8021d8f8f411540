Imports System
Imports ADODB

Public Class ACD_REPORTING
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

    Dim gstrFromDate, gstrToDate

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here

        If Request.QueryString("FromDate") = "" And Request.QueryString("ToDate") = "" Then
            gstrFromDate = DateAdd(DateInterval.Month, -1, Now)
            gstrToDate = Now
        Else
            gstrFromDate = Request.QueryString("FromDate")
            gstrToDate = Request.QueryString("ToDate")
        End If
        Call setToolbar()

    End Sub

#Region " setToolbar Method(s) "

    Private Sub setToolbar()
        Dim bwPage As New ProBaseWeb10.BasePage()

        bwPage.addAddLink("Start Date :" & gstrFromDate & " | End Date :" & gstrToDate)

    End Sub

#End Region

End Class
