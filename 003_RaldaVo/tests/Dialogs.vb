''' <summary>
''' Answers the modal dialogs that a test's click opens, as a user would: each one that opens is
''' recorded, and its button named Answer is clicked, or else it is closed.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of Form)
    Public Answer As String = "OK"
    Private ReadOnly timer As New Timer With {.Interval = 100}
    Private ReadOnly owner As Form

    Public Sub New(ByVal owner As Form)
        Me.owner = owner
        AddHandler timer.Tick, AddressOf CloseDialogs
        timer.Start()
    End Sub

    Private Sub CloseDialogs(ByVal sender As Object, ByVal e As EventArgs)
        For Each open As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If open IsNot owner AndAlso open.Modal Then
                Seen.Add(open)
                Dim button As Button = open.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer)
                If button Is Nothing Then open.Close() Else button.PerformClick()
            End If
        Next
    End Sub

    Public Function Captions() As String()
        Return Seen.Select(Function(f) f.Text).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
