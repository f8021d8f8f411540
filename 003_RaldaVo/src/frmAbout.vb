''' <summary>
''' Fills the About form's product and version labels from its own assembly's information when the
''' form loads.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim info As New ApplicationServices.AssemblyInfo(GetType(frmAbout).Assembly)
        lblProduct.Text = info.ProductName
        lblVersion.Text = "Version " & info.Version.ToString()
    End Sub
End Class
