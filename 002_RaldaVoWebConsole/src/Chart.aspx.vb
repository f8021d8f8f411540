Imports System.Drawing
Imports System.Drawing.Imaging

''' <summary>
''' The pie chart that the summaries show: Chart.aspx?PIE=3|5| draws one slice for each value
''' (empty items are ignored) and sends it as a PNG image.
''' </summary>
Public Class Chart
    Inherits System.Web.UI.Page

    Private Shared ReadOnly SliceColors() As Color = {Color.SteelBlue, Color.Orange, Color.SeaGreen, Color.Firebrick, Color.MediumPurple, Color.Goldenrod}

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim values As New List(Of Double)
        For Each item As String In Split(Request.QueryString("PIE"), "|")
            If item <> "" Then values.Add(CDbl(item))
        Next

        Dim pie As New Bitmap(120, 120)
        Dim g As Graphics = Graphics.FromImage(pie)
        g.Clear(Color.White)
        Dim total As Double = values.Sum()
        Dim start As Single = -90
        For i As Integer = 0 To values.Count - 1
            Dim sweep As Single = CSng(360 * values(i) / total)
            g.FillPie(New SolidBrush(SliceColors(i Mod SliceColors.Length)), 10, 10, 100, 100, start, sweep)
            start += sweep
        Next
        g.Dispose()

        Dim png As New IO.MemoryStream
        pie.Save(png, ImageFormat.Png)
        Response.ContentType = "image/png"
        Response.BinaryWrite(png.ToArray())
    End Sub
End Class
