' Drives the setup wizard, frmProperties and frmCustomSwitch through their controls and checks
' what they save in focus.ini and the .inf switch definitions, and what the web server shell
' writes to its metabase. The constructor rebuilds a known start for each test: no focus.ini, no
' custom .inf, an etc folder holding Login.aspx, a copy of the shell under a ProgramFiles folder
' of its own, the metabase path passed on through CASSINI_METABASE, COM3 as the only serial port
' and an existing Run key. Forms get one round of DoEvents after Show, and frmSplash's private
' chkINI then reads the settings back.
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The setup wizard, Properties and the custom switch dialog, driven through their controls, in
''' the program's folder (the test runner's), with the Cassini shell under a ProgramFiles of the
''' test's own, one serial port, COM3, in the machine's device map, and its Run key.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' The metabase file in this test's own ProgramFiles folder, written by the shell the forms
    ''' start.
    ''' </summary>
    Private ReadOnly metabase As String

    Public Sub New()
        AppFolder.Create()
        Environment.CurrentDirectory = Application.StartupPath
        File.Delete(strINI)
        ' Every .inf except the shipped one is removed, so each test starts with no custom switch.
        For Each custom As String In Directory.GetFiles(Application.StartupPath, "*.inf").Where(Function(f) Not f.EndsWith("PANASONIC.inf"))
            File.Delete(custom)
        Next
        Directory.CreateDirectory(Path.Combine(Application.StartupPath, "etc"))
        File.WriteAllText(Path.Combine(Application.StartupPath, "etc", "Login.aspx"), "")

        ' A new folder for each test, so its metabase starts absent and Registration sees only
        ' what that test's forms caused.
        Dim programFiles As String = Path.Combine(Path.GetTempPath(), "programs-" & Guid.NewGuid().ToString("N"))
        Dim cassini As String = Path.Combine(programFiles, "UltiDev", "Cassini Web Server for ASP.NET 1.1")
        Directory.CreateDirectory(cassini)
        ' GetFiles gives full paths while the three library names are bare, so GetFileName turns
        ' both into names found in StartupPath.
        For Each name As String In Directory.GetFiles(Application.StartupPath, "UltiDevCassinWebServer*").Concat({"Cassini.dll", "NetFwTypeLib.dll", "IWshRuntimeLibrary.dll"})
            File.Copy(Path.Combine(Application.StartupPath, Path.GetFileName(name)), Path.Combine(cassini, Path.GetFileName(name)))
        Next
        ' Set for this process, so the programs it starts inherit them.
        Environment.SetEnvironmentVariable("ProgramFiles", programFiles)
        metabase = Path.Combine(programFiles, "Metabase.xml")
        Environment.SetEnvironmentVariable("CASSINI_METABASE", metabase)
        Using ports As RegistryKey = Registry.LocalMachine.CreateSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
            ' The only serial port, so the wizard offers COM3 and TCP/IP.
            ports.SetValue("\Device\Serial0", "COM3")
        End Using
        Registry.LocalMachine.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").Close()
    End Sub

    Private Function NewWizard() As frmSetupWizard
        NewWizard = New frmSetupWizard
        NewWizard.Show()
        ' One round of DoEvents lets the form's Load handler and first painting run.
        Application.DoEvents()
    End Function

    ''' <summary>
    ''' Clicks through the remaining pages, setting the web port on the way; Button5 ends the
    ''' wizard, and no dialog may appear.
    ''' </summary>
    Private Sub Finish(ByVal wizard As frmSetupWizard, ByVal webPort As String)
        wizard.Button2.PerformClick()
        wizard.txtWebServerPort.Text = webPort
        wizard.Button7.PerformClick()
        Using dialogs As New Dialogs(wizard)
            wizard.Button5.PerformClick()
            Assert.Empty(dialogs.Seen)
        End Using
    End Sub

    ''' <summary>frmSplash reads the settings back as it does before collecting.</summary>
    Private Function SplashWithSettings() As frmSplash
        SplashWithSettings = New frmSplash
        Using dialogs As New Dialogs(SplashWithSettings)
            ' chkINI is private, so it is called by reflection; a dialog would mean the settings
            ' failed to read back.
            GetType(frmSplash).GetMethod("chkINI", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(SplashWithSettings, Nothing)
            Assert.Empty(dialogs.Seen)
        End Using
    End Function

    ''' <summary>Waits for the Cassini shell that the form started to write the metabase.</summary>
    Private Function Registration(ByVal port As String) As String
        ' Up to 100 polls 200 ms apart, about 20 seconds; an empty string means the port never
        ' appeared, which tests check against.
        For attempt As Integer = 1 To 100
            Dim text As String = If(File.Exists(metabase), File.ReadAllText(metabase), "")
            If text.Contains("Port=""" & port & """") Then Return text
            Thread.Sleep(200)
        Next
        Return ""
    End Function

    <Fact>
    Public Sub WizardSavesSerialSettingsThatTheSplashReadsAndRegistersTheWebConsole()
        Dim wizard As frmSetupWizard = NewWizard()
        Assert.Equal("PANASONIC", wizard.ComboBox1.Text)
        Assert.Equal("KX-TDA100", wizard.ComboBox2.Text)
        ' Serial defaults: 9600 baud, no parity, 8 data bits, 1 stop bit; the tray text later
        ' shows parity None as 0.
        Assert.Equal({"9600", "None", "8", "1"}, {wizard.ComboBaud.Text, wizard.ComboParity.Text, wizard.ComboDataBits.Text, wizard.ComboStopBits.Text})
        Assert.Equal({"COM3", "TCP/IP"}, wizard.ComboPort.Items.Cast(Of String).ToArray())
        wizard.Button1.PerformClick()
        Finish(wizard, "8085")

        Dim splash As frmSplash = SplashWithSettings()
        ' Tray text is RaldaVo, then port, speed, parity, data bits and stop bits.
        Assert.Equal("RaldaVo COM3,9600,0,8,1", splash.NotifyIcon1.Text)
        Assert.Equal(8085, WebPort)
        Dim registered As String = Registration("8085")
        ' The console is registered under this fixed application ID with KeepRunning off.
        Assert.Contains("ID=""04c33bcd-6445-4d57-b7f7-862b930e2983""", registered)
        Assert.Contains("KeepRunning=""False""", registered)
    End Sub

    <Fact>
    Public Sub WizardRefusesAnInvalidAddressAndSavesTcpSettings()
        Dim wizard As frmSetupWizard = NewWizard()
        wizard.ComboPort.Text = "TCP/IP"
        wizard.Button1.PerformClick()
        ' 300 exceeds 255, so the address is refused with one dialog and the wizard does not move
        ' on, PanelRS232 still showing.
        wizard.txtTCPHost.Text = "300.1.2.3"
        Using dialogs As New Dialogs(wizard)
            wizard.Button2.PerformClick()
            Assert.Single(dialogs.Seen)
        End Using
        Assert.True(wizard.PanelRS232.Visible)
        wizard.txtTCPHost.Text = "127.0.0.1"
        wizard.txtTCPPort.Text = "2300"
        wizard.txtTCPPassword.Text = "secret"
        Finish(wizard, "8086")

        Dim splash As frmSplash = SplashWithSettings()
        Assert.Equal("RaldaVo TCP/IP:127.0.0.1", splash.NotifyIcon1.Text)
        ' The TCP port saved by the wizard reaches the telnet control's RemotePort.
        Assert.Equal(2300, splash.Telnet1.RemotePort)

        ' A host name too long for the tray text fails the read: the wizard opens, and what it saves is read.
        Dim ini As New SMDRLib.IniFileReader(strINI)
        ini.SetIniValue("TCP", "Address", "switch-room-4.telephony.headquarters.example.internal")
        ini.XmlDoc.Save(strINI)
        ' chkINI shows the wizard and waits on it, so this timer, ticking inside that wait,
        ' finishes the newest wizard; it stops first so it runs once.
        Using finishWizard As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler finishWizard.Tick, Sub()
                                              finishWizard.Stop()
                                              Dim again As frmSetupWizard = Application.OpenForms.OfType(Of frmSetupWizard).Last()
                                              again.Button1.PerformClick()
                                              Finish(again, "8089")
                                          End Sub
            finishWizard.Start()
            GetType(frmSplash).GetMethod("chkINI", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(splash, Nothing)
        End Using
        ' The finished wizard saved serial settings and port 8089, and the splash read those.
        Assert.Equal("RaldaVo COM3,9600,0,8,1", splash.NotifyIcon1.Text)
        Assert.Equal(8089, WebPort)
    End Sub

    <Fact>
    Public Sub PropertiesShowTheSettingsAndAChangedPortIsSavedAndRegisteredAgain()
        Dim wizard As frmSetupWizard = NewWizard()
        wizard.Button1.PerformClick()
        Finish(wizard, "8087")
        ' The first registration must exist before Properties changes it.
        Assert.NotEqual("", Registration("8087"))

        ' Started from the Run key, the program's working folder is another one.
        Environment.CurrentDirectory = Path.GetTempPath()
        Dim properties As New frmProperties
        properties.Show()
        Application.DoEvents()
        ' Properties shows what the wizard saved even with the working folder elsewhere.
        Assert.Equal({"PANASONIC", "KX-TDA100", "COM3", "9600", "8087"}, {properties.ComboBox1.Text, properties.ComboBox2.Text, properties.ComboPort.Text, properties.ComboBaud.Text, properties.txtWebServerPort.Text})
        Assert.Contains("KX-TDA100", properties.ComboBox2.Items.Cast(Of String))
        properties.txtWebServerPort.Text = "8088"
        Using dialogs As New Dialogs(properties) With {.Answer = "Yes"}
            properties.Button2.PerformClick()
        End Using

        Assert.Equal("8088", New SMDRLib.IniFileReader(strINI).GetIniValue("Application", "WebServerPort"))
        Dim registered As String = Registration("8088")
        Assert.Contains("ID=""04c33bcd-6445-4d57-b7f7-862b930e2983""", registered)
        ' The registration moves to the new port rather than adding a second one.
        Assert.DoesNotContain("Port=""8087""", registered)

        ' Cassini chosen again where it is not installed: its installer, which takes a second, runs before the register.
        Dim ini As New SMDRLib.IniFileReader(strINI)
        ' Another web server is saved first, so picking the Cassini server again counts as a
        ' change.
        ini.SetIniValue("Application", "WebServer", "Microsoft IIS 6.0")
        ini.XmlDoc.Save(strINI)
        Dim installed As String = Environment.GetEnvironmentVariable("ProgramFiles")
        Dim installer As String = Path.Combine(installed, "msiexec.exe")
        ' An msiexec script, found first on PATH, that after a second copies the shell's folder
        ' into a folder named ProgramFiles-new.
        File.WriteAllText(installer, "#!/bin/sh" & vbLf & "sleep 1; mkdir '" & installed & "-new'; cp -r '" & installed & "/UltiDev' '" & installed & "-new/'" & vbLf)
        System.Diagnostics.Process.Start("chmod", "+x " & installer).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", installed & ":" & Environment.GetEnvironmentVariable("PATH"))
        ' ProgramFiles now points at the folder the script creates, so the shell is missing there
        ' until the script has run.
        Environment.SetEnvironmentVariable("ProgramFiles", installed & "-new")
        properties = New frmProperties
        properties.Show()
        Application.DoEvents()
        properties.cWebServer.Text = "Cassini Web Server"
        properties.txtWebServerPort.Text = "8090"
        Using dialogs As New Dialogs(properties) With {.Answer = "Yes"}
            properties.Button2.PerformClick()
        End Using
        Assert.Equal("Cassini Web Server", New SMDRLib.IniFileReader(strINI).GetIniValue("Application", "WebServer"))
        ' A registration on 8090 shows the shell ran after the install had finished.
        Assert.NotEqual("", Registration("8090"))
    End Sub

    ''' <summary>Saves a switch definition with frmCustomSwitch: the field positions alone, no COM defaults.</summary>
    Private Sub SaveCustomSwitch(ByVal manufacturer As String)
        Dim custom As New frmCustomSwitch
        custom.Show()
        Application.DoEvents()
        custom.txtManufacturer.Text = manufacturer
        custom.txtModel.Text = "x1"
        custom.txtExtStart.Text = "18"
        custom.txtExtLength.Text = "4"
        Using dialogs As New Dialogs(custom) With {.Answer = "Yes"}
            custom.Button1.PerformClick()
        End Using
    End Sub

    <Fact>
    Public Sub WizardOpensWhenTheFirstSwitchDefinitionIsACustomOne()
        ' The wizard starts on the first .inf the folder lists, an order the file system sets, so
        ' names are tried, one at a time, until a custom one comes first.
        Dim maker As Integer = 0
        Do
            File.Delete("NEC" & maker & ".inf")
            maker += 1
            ' Deleting the previous name first keeps a single custom .inf, NEC1 up to NEC20, in
            ' the folder.
            SaveCustomSwitch("nec" & maker)
        Loop Until New DirectoryInfo(strStartup).GetFiles("*.inf")(0).Name = "NEC" & maker & ".inf" Or maker = 20
        Dim wizard As frmSetupWizard = NewWizard()
        Assert.True(wizard.Visible)
        ' The wizard shows that custom manufacturer and still lists the shipped one.
        Assert.Equal("NEC" & maker, wizard.ComboBox1.Text)
        Assert.Contains("PANASONIC", wizard.ComboBox1.Items.Cast(Of String))
    End Sub

    <Fact>
    Public Sub CustomSwitchIsSavedAndOfferedForEditing()
        Environment.CurrentDirectory = Path.GetTempPath()
        SaveCustomSwitch("acme")
        ' Saved in the program's folder although the working folder is elsewhere: acme becomes
        ' ACME.inf, model x1 the section X1, and the extension field 18|4, start then length.
        Assert.Equal("18|4", New SMDRLib.IniFileReader(Path.Combine(Application.StartupPath, "ACME.inf")).GetIniValue("X1", "Extension"))
        Assert.Contains("ACME.inf", Directory.GetFiles(Application.StartupPath).Select(Function(f) Path.GetFileName(f)))

        Dim again As New frmCustomSwitch
        again.Show()
        Application.DoEvents()
        again.txtManufacturer.Text = "Acme"
        again.txtModel.Text = "x1"
        Using dialogs As New Dialogs(again)
            For Each box As String In {"txtManufacturer", "txtModel"}
                ' The Validating handlers are called directly; Acme and x1 match the saved switch
                ' despite case, so one Switch Exists dialog shows and the fields fill from it.
                GetType(frmCustomSwitch).GetMethod(box & "_Validating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(again, {again, New ComponentModel.CancelEventArgs})
            Next
            Assert.Equal("Switch Exists", Assert.Single(dialogs.Seen).Text)
        End Using
        Assert.Equal("18", again.txtExtStart.Text)

        Dim letter As New KeyPressEventArgs("a"c)
        Dim digit As New KeyPressEventArgs("5"c)
        ' OnKeyPress raises the box's KeyPress handlers; the letter comes back handled, so
        ' rejected, while the digit passes.
        Dim keyPress As MethodInfo = GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance)
        keyPress.Invoke(again.txtDialStart, {letter})
        keyPress.Invoke(again.txtDialStart, {digit})
        Assert.True(letter.Handled)
        Assert.False(digit.Handled)
    End Sub
End Class
