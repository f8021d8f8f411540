' Each test gets a fresh app folder and a frmSplash that the constructor shows, with DoEvents
' letting the form's pending messages run before any assertion. Dispose only hides the form. The
' tests check three things: the expired-trial screen, that two activation attempts end in error
' dialogs and leave Demo set, and that the About menu item opens an About form. A Dialogs object
' wrapped around splash collects the forms and captions that appear during its Using block.
Imports Xunit

''' <summary>The licence screen, activation and the About box, through frmSplash as the program shows it.</summary>
Public Class SplashTests
    Implements IDisposable

    ''' <summary>
    ''' Field initializers run in declaration order, so the app folder, its registry entry and the
    ''' working folder exist before frmSplash is constructed.
    ''' </summary>
    Private ReadOnly folder As String = AppFolder.Create()
    Private ReadOnly splash As New frmSplash

    Public Sub New()
        splash.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        splash.Hide()
    End Sub

    <Fact>
    Public Sub ExpiredTrialIsShownWithTheRomIdAndTryItDisabled()
        Assert.True(Demo)
        Assert.Equal("RaldaVo - Your Trial Version Has Expired", splash.Text)
        Assert.True(splash.PanelTrial.Visible)
        Assert.False(splash.btnContinue.Enabled)
        Assert.Matches("^\d+ \d+$", splash.lblROMID.Text)
    End Sub

    <Fact>
    Public Sub ActivationCodesAreRefused()
        splash.btnRegister.PerformClick()
        Assert.True(splash.PanelActivate.Visible)
        ' The ROM ID label holds two space-separated numbers. The computer number is expected to
        ' be the first; the second is used as the session below.
        Assert.Equal(Split(splash.lblROMID.Text)(0), splash.TextCompNo.Text)

        splash.TextRegKey1.Text = "123456789"
        splash.TextSession.Text = Split(splash.lblROMID.Text)(1)
        Using dialogs As New Dialogs(splash)
            ' Both attempts run inside one Using, so the expected captions come one per attempt in
            ' click order: the numeric key first, then "ABCDEF" after reopening the activation
            ' panel.
            splash.Button2.PerformClick()
            splash.btnRegister.PerformClick()
            splash.TextRegKey1.Text = "ABCDEF"
            splash.Button2.PerformClick()
            Assert.Equal(New String() {"Activation Error", "Debug Error"}, dialogs.Captions())
        End Using
        Assert.True(splash.PanelTrial.Visible)
        Assert.True(Demo)
    End Sub

    <Fact>
    Public Sub AboutOpensFromItsMenuItem()
        Using dialogs As New Dialogs(splash)
            splash.MenuItem5.PerformClick()
            ' Assert.Single fails unless the menu click brought up exactly one form.
            Dim about As frmAbout = Assert.IsType(Of frmAbout)(Assert.Single(dialogs.Seen))
            Assert.Equal("RaldaVo", about.lblProduct.Text)
        End Using
    End Sub
End Class
