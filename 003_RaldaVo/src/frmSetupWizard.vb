' Runs a setup wizard that picks a switch manufacturer and model from .inf files in the startup
' folder, fills serial defaults from the model's COM value, lists serial ports from the registry
' plus a TCP/IP choice, and offers IIS beside the Cassini server when IIS is detected. The Button
' handlers move between four panels by hiding three and showing one. Load fills the lists in the
' order manufacturer, model, COM defaults, ports, web servers, and sets isLoaded only at the end.
' Finishing writes every choice to strINI, sets up the chosen web server and can add a Run
' registry entry.
Imports Microsoft.Win32
Public Class frmSetupWizard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by setWebServerOptions. It makes 8080 the default Cassini port and makes the port box
    ''' refuse 80.
    ''' </summary>
    Private IISInstalled As Boolean = False
    '--These are assigned here so that the user can edit these values for portability
    Dim programFiles As String = System.Environment.GetEnvironmentVariable("ProgramFiles")
    Dim sysDirectory As String = System.Environment.SystemDirectory
    ''' <summary>
    ''' setINI checks this path to decide whether to run the installer, and it is also the
    ''' executable started to register the site.
    ''' </summary>
    Dim sFileCassini As String = programFiles & "\UltiDev\Cassini Web Server for ASP.NET 1.1\UltiDevCassinWebServer.exe"
    ''' <summary>
    ''' Stays False until Load ends, so ComboBox2_SelectedIndexChanged skips reading COM defaults
    ''' while Load fills the lists. Load reads the defaults once itself.
    ''' </summary>
    Dim isLoaded As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmSetupWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ComboBox1.Items.Clear()
        GetManufacturersFromInf()
        ' Index 0 needs at least one .inf file, or this throws. The change event already loads the
        ' models, and the next line loads them again.
        ComboBox1.SelectedIndex = 0

        GetModelFromInf(Application.StartupPath & "\" & ComboBox1.SelectedItem & ".inf")
        ComboBox2.SelectedIndex = 0

        Try
            ' A model section with a malformed or missing COM value is ignored here, so the form
            ' still opens with the combo boxes' own defaults.
            GetDefaultComSettings(ComboBox1.SelectedItem, ComboBox2.SelectedItem)
        Catch ex As Exception
        End Try

        getComPorts()
        setWebServerOptions()

        isLoaded = True
    End Sub
    ''' <summary>
    ''' The text is always set to Cassini. An IIS entry is added to the list only when the registry
    ''' holds a non-empty VersionString.
    ''' </summary>
    Private Sub setWebServerOptions()
        Dim InetVer As String
        Dim progFiles As String = System.Environment.GetEnvironmentVariable("ProgramFiles")
        '--Check for Cassini
        cWebServer.Text = "Cassini Web Server"

        '--Check registry for IIS
        Try
            ' If the key is absent, OpenSubKey returns Nothing and the GetValue call throws, so
            ' the Catch marks IIS as not installed.
            Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\InetStp", False)

            InetVer = rk.GetValue("VersionString")

            If InetVer <> "" Then
                cWebServer.Items.Add("Microsoft IIS " & InetVer)
                IISInstalled = True

            End If
        Catch ex As Exception
            IISInstalled = False
        End Try
        ' Port 80 is taken to belong to IIS, so Cassini defaults to 8080.
        If IISInstalled Then
            txtWebServerPort.Text = "8080"
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        PanelModel.Visible = False
        PanelData.Visible = False
        PanelWebServer.Visible = False
        PanelRS232.Visible = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        PanelData.Visible = False
        PanelRS232.Visible = False
        PanelWebServer.Visible = False
        PanelModel.Visible = True
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only TCP/IP mode needs a host. Serial ports pass straight to the web server panel, while
        ' a failed IsIP check returns before any panel changes.
        If ComboPort.Text = "TCP/IP" Then
            If Not (IsIP(txtTCPHost.Text)) Then
                MsgBox("You must enter a valid IP Address")
                Return
            End If
        End If

        PanelModel.Visible = False
        PanelRS232.Visible = False
        PanelData.Visible = False
        PanelWebServer.Visible = True
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        PanelModel.Visible = False
        PanelData.Visible = False
        PanelRS232.Visible = False
        PanelWebServer.Visible = True
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        setINI()
        ' OK tells the caller that the settings were saved.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub setINI()

        ' Values are only set in memory until XmlDoc.Save near the end. An End in the Catch below
        ' leaves the file unchanged.
        Dim objINI As New SMDRLib.IniFileReader(strINI)

        With objINI

            .SetIniValue("Application", "Path", Application.StartupPath)
            ' Drops the first three characters, so "COM3" is stored as "3".
            .SetIniValue("Port", "Port", Mid(ComboPort.Text, 4))
            ' Int throws on non-numeric text, which leaves setINI before anything is saved.
            .SetIniValue("Port", "Speed", Int(ComboBaud.Text))
            .SetIniValue("Port", "Databits", Int(ComboDataBits.Text))
            ' Parity is kept as a list index, the same form GetDefaultComSettings reads back.
            .SetIniValue("Port", "Parity", ComboParity.SelectedIndex)
            .SetIniValue("Port", "Stopbits", Int(ComboStopBits.Text))
            .SetIniValue("Switch", "Manufacturer", ComboBox1.Text)
            .SetIniValue("Switch", "Model", ComboBox2.Text)
            .SetIniValue("Application", "WebServer", cWebServer.Text)
            .SetIniValue("Application", "WebServerPort", txtWebServerPort.Text)
            .SetIniValue("TCP", "Address", txtTCPHost.Text)
            .SetIniValue("TCP", "Port", txtTCPPort.Text)
            ' The password is written as typed.
            .SetIniValue("TCP", "Password", txtTCPPassword.Text)


            '--Setup the appropriate Web Server
            Me.Cursor = Cursors.WaitCursor
            Try
                If cWebServer.Text = "Cassini Web Server" Then
                    ' InstallCassini returns when msiexec has ended. A server that is still
                    ' missing then fails to start below, and the catch reports it.
                    If FileExists(sFileCassini) = False Then
                        InstallCassini()
                    End If

                ElseIf InStr(cWebServer.Text, "IIS") Then '--Setup IIS
                    ' Points a RaldaVo virtual directory at the etc folder under the startup path.
                    ' An exception thrown inside lands in the Catch below.
                    CreateIISVirtualDir("LocalHost", "RaldaVo", Application.StartupPath & "\etc")

                End If
                ' Built in every branch, but started only for Cassini.
                Dim psi As New ProcessStartInfo
                psi.FileName = sFileCassini
                psi.CreateNoWindow = True

                If cWebServer.Text = "Cassini Web Server" Then
                    ' Registers the etc folder under a fixed identifier, with Login.aspx and the
                    ' chosen port. With port 8080 the arguments end in "Login.aspx 8080
                    ' /DontKeepRunning".
                    psi.Arguments = " /register """ & Application.StartupPath & "\etc"" 04C33BCD-6445-4D57-B7F7-862B930E2983 Login.aspx " & txtWebServerPort.Text & " /DontKeepRunning"
                    System.Diagnostics.Process.Start(psi)
                End If

            Catch ex As Exception
                ' End stops the whole application here, so the INI save and the Run entry never
                ' happen.
                MsgBox(ex.Message)
                End
            End Try

            Me.Cursor = Cursors.Default
            ' The reader keeps the INI contents in an XML document, and this writes them to
            ' strINI.
            .XmlDoc.Save(strINI)
        End With

        objINI = Nothing
        '--Set the check box ( Run on start )
        Try
            If chkRunOnStart.Checked Then
                ' Writing under HKLM needs write access. A failure only shows a warning, because
                ' the settings have already been saved.
                Dim rk As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
                rk.SetValue("RaldaVo", System.Reflection.Assembly.GetEntryAssembly.Location)
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Warning")
        End Try

        Me.Close()

    End Sub
    ''' <summary>
    ''' Runs the MSI bundled in the include folder without UI. The quotes keep a path with spaces
    ''' intact, and waiting lets the caller check for the server afterwards.
    ''' </summary>
    Private Sub InstallCassini()
        Dim cFile As String = Application.StartupPath & "\include\CassiniServer1Setup.msi"
        Dim p As New ProcessStartInfo

        p.FileName = "msiexec.exe"
        p.Arguments = "/quiet /i """ & cFile & """"

        System.Diagnostics.Process.Start(p).WaitForExit()


    End Sub
    ''' <summary>
    ''' FileInfo.Exists returns False for a missing file instead of throwing.
    ''' </summary>
    Public Function FileExists(ByVal FileFullPath As String) As Boolean
        Dim fileobject As New IO.FileInfo(FileFullPath)
        Dim doesExist As Boolean = fileobject.Exists
        fileobject = Nothing
        Return doesExist
    End Function


    ''' <summary>
    ''' Works through the IIS metabase provider of System.DirectoryServices. If the AppIsolated
    ''' schema syntax reads BOOLEAN, nothing is created. Errors are rethrown to the caller after
    ''' cleanup.
    ''' </summary>
    Private Sub CreateIISVirtualDir(ByVal WebSite As String, ByVal AppName As String, ByVal Path As String)
        Dim isDirCreated As Boolean
        Dim appIsolatedNotBoolean As Boolean

        ' Check the syntax of the app isolated property in the schema
        Dim dirEntryWebRoot As New System.DirectoryServices.DirectoryEntry("IIS://" & WebSite & "/Schema/AppIsolated")
        ' The comparison is upper-cased, so any casing of "boolean" counts as BOOLEAN.
        appIsolatedNotBoolean = (Not dirEntryWebRoot.Properties("Syntax").Value.ToString().ToUpper() = "BOOLEAN")
        dirEntryWebRoot.Dispose()

        If appIsolatedNotBoolean Then
            Try
                ' Works on the root of site 1 on the given host.
                Dim dirEntryWebRootW3SVC As New System.DirectoryServices.DirectoryEntry("IIS://" & WebSite & "/W3SVC/1/Root")

                ' Create Virtual path directory
                If Not System.IO.Directory.Exists(Path) Then
                    System.IO.Directory.CreateDirectory(Path)
                    isDirCreated = True
                End If
                Dim appNode As System.DirectoryServices.DirectoryEntry

                ' Deletes an existing entry with the same name first, so that the Add below does
                ' not collide. Only the first match is removed.
                For Each appNode In dirEntryWebRootW3SVC.Children
                    If appNode.Name = AppName Then
                        dirEntryWebRootW3SVC.Invoke("Delete", New String() {appNode.SchemaClassName, AppName})
                        dirEntryWebRootW3SVC.CommitChanges()
                        Exit For

                    End If
                Next appNode

                ' Create like-named virtual directory in IIS and set looked-for default settings
                Dim newVDir As System.DirectoryServices.DirectoryEntry = dirEntryWebRootW3SVC.Children.Add(AppName, "IIsWebVirtualDir")
                newVDir.Properties("Path")(0) = Path
                newVDir.Properties("AppFriendlyName")(0) = AppName
                newVDir.Properties("EnableDirBrowsing")(0) = False
                newVDir.Properties("AccessRead")(0) = True
                newVDir.Properties("AccessExecute")(0) = True
                newVDir.Properties("AccessWrite")(0) = False
                newVDir.Properties("AccessScript")(0) = True
                newVDir.Properties("AuthNTLM")(0) = True
                newVDir.Properties("EnableDefaultDoc")(0) = True
                newVDir.Properties("DefaultDoc")(0) = "default.htm,default.aspx,default.asp"

                newVDir.Properties("AspEnableParentPaths")(0) = True
                newVDir.CommitChanges()

                newVDir.Invoke("AppCreate", 1)

            Catch ex As Exception

                ' If something goes wrong and the directory was created in this method, delete it to keep file system clean
                If isDirCreated Then
                    ' Removes only a folder this call created, and Directory.Delete without
                    ' recursion needs it to be empty.
                    System.IO.Directory.Delete(Path)
                End If
                ' Rethrow exception
                Throw ex
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Each value under SERIALCOMM holds a port name such as "COM1", which becomes a list item.
    ''' </summary>
    Private Sub getComPorts()
        Dim i As Integer
        Dim RegKey As Microsoft.Win32.RegistryKey
        Dim MyKeys As Object

        Try
            RegKey = Registry.LocalMachine
            RegKey = RegKey.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")
            ComboPort.Items.Clear()

            MyKeys = RegKey.GetValueNames()

            For i = LBound(MyKeys) To UBound(MyKeys)
                ComboPort.Items.Add(RegKey.GetValue(MyKeys(i)))
            Next i

            ' With no serial ports this throws, and the empty Catch skips it. TCP/IP is still
            ' added below.
            ComboPort.SelectedIndex = 0

        Catch ex As Exception

        End Try
        ' TCP/IP is always the last item. It is selected only if nothing else selected a port.
        ComboPort.Items.Add("TCP/IP")

    End Sub
    ''' <summary>
    ''' A manufacturer is the file name up to the first dot, upper-cased: "acme.inf" gives "ACME".
    ''' The extension test is case-sensitive, so ".INF" files are skipped, and names that start with
    ''' a dot are dropped by the length check.
    ''' </summary>
    Private Sub GetManufacturersFromInf()
        Dim ManufArray As Object
        Dim di As New IO.DirectoryInfo(strStartup)
        Dim aryFi As IO.FileInfo() = di.GetFiles()
        Dim fi As IO.FileInfo
        For Each fi In aryFi
            If fi.Extension = ".inf" Then
                ManufArray = Split(fi.Name, ".")
                If Len(ManufArray(0)) > 0 Then ComboBox1.Items.Add(UCase(ManufArray(0)))
            End If
        Next fi
    End Sub
    ''' <summary>
    ''' Each section of the manufacturer's .inf is one model. The list shows the section names in
    ''' upper case.
    ''' </summary>
    Private Sub GetModelFromInf(ByVal FileName As String)
        Dim modArray() As String
        Dim M
        Dim objINI As SMDRLib.IniFileReader = New SMDRLib.IniFileReader(FileName)
        Dim sec As Collections.Specialized.StringCollection

        ComboBox2.Items.Clear()
        sec = objINI.AllSections

        If sec.Count = 0 Then
            ComboBox2.Items.Clear()
        Else
            ' Sizes the array to the section count so CopyTo fills it exactly.
            ReDim modArray(0 To sec.Count - 1)
            sec.CopyTo(modArray, 0)

            For M = 0 To UBound(modArray)
                ComboBox2.Items.Add(UCase(modArray(M)))
            Next
        End If
        objINI = Nothing
        ComboBox2.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Opens the manufacturer's .inf in the startup folder and reads the COM key from the section
    ''' named after the model.
    ''' </summary>
    Private Sub GetDefaultComSettings(ByVal sManuf As String, ByVal sSwitch As String)

        Dim defComSettings
        Dim objINI As SMDRLib.IniFileReader = New SMDRLib.IniFileReader(Application.StartupPath & "\" & sManuf & ".inf")
        ' The COM value reads "baud,parity,databits,stopbits", for example "9600,0,8,1" (parity as
        ' a list index). With fewer than four fields the indexing below throws. That is ignored
        ' during Load and when the model changes.
        defComSettings = Split(objINI.GetIniValue(sSwitch, "COM"), ",")

        ' Setting Text accepts a value even when it is not in the list.
        ComboBaud.Text = defComSettings(0)
        ComboStopBits.Text = defComSettings(3)
        ComboParity.SelectedIndex = Int(defComSettings(1))
        ComboDataBits.Text = defComSettings(2)

        objINI = Nothing
    End Sub

    ''' <summary>
    ''' Reloading the models selects index 0. Once isLoaded is set, that selection in turn loads the
    ''' COM defaults through ComboBox2's handler.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        GetModelFromInf(Application.StartupPath & "\" & ComboBox1.SelectedItem & ".inf")
    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
        If isLoaded Then
            Try
                ' Errors from a model without a usable COM value are ignored, and the previous
                ' port settings stay.
                GetDefaultComSettings(ComboBox1.SelectedItem, ComboBox2.SelectedItem)
            Catch ex As Exception

            End Try


        End If

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        '--Back
        PanelData.Visible = False
        PanelWebServer.Visible = False
        PanelModel.Visible = False
        PanelRS232.Visible = True
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        PanelWebServer.Visible = False
        PanelModel.Visible = False
        PanelRS232.Visible = False
        PanelData.Visible = True

    End Sub
    Private Sub txtWebServerPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWebServerPort.KeyPress
        ' A key is discarded when TrapKey returns True.
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub
    ''' <summary>
    ''' Returns False for digits and Backspace so they pass, and True for any other key. For example
    ''' '7' (55) passes and 'a' (97) is blocked.
    ''' </summary>
    Private Function TrapKey(ByVal KCode As String) As Boolean
        '--This function allows only numeric input.
        If (KCode >= Asc("0") And KCode <= Asc("9")) Or KCode = Asc(vbBack) Then
            TrapKey = False
            Exit Function
        Else
            TrapKey = True
            Exit Function
        End If
    End Function

    Private Sub txtWebServerPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWebServerPort.Validating
        ' Also catches 80 typed while Cassini is selected. Cancel keeps focus in the box after it
        ' is reset to 8080.
        If (IISInstalled And txtWebServerPort.Text = "80") Then
            MsgBox("IIS is already installed using Port 80" & Chr(13) & "Please select a different port.", MsgBoxStyle.Critical, "Web Server Setup")
            txtWebServerPort.Text = "8080"
            e.Cancel = True

        End If
    End Sub

    Private Sub cWebServer_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cWebServer.SelectedIndexChanged
        ' IIS is fixed at port 80 and the box is disabled. Switching back to Cassini re-enables it
        ' and, with IIS present, restores 8080.
        If InStr(cWebServer.SelectedItem, "IIS") > 0 Then
            txtWebServerPort.Text = "80"
            txtWebServerPort.Enabled = False
        Else
            If IISInstalled Then
                txtWebServerPort.Text = "8080"
            End If

            txtWebServerPort.Enabled = True
        End If
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        If MsgBox("This option allows you to create and edit the definition files for data collection. Please be sure to read the help file section on creating custom switch definitions before using this option. Do you wish to proceede ?", MsgBoxStyle.YesNo, "Advanced Options") = MsgBoxResult.Yes Then

            Dim dlg As frmCustomSwitch = New frmCustomSwitch
            ' The dialog may add or change .inf files. The manufacturers are listed again
            ' afterwards, and the list is dropped open so the user chooses again, because nothing
            ' is selected.
            dlg.ShowDialog()

            ComboBox1.Items.Clear()
            GetManufacturersFromInf()
            ComboBox1.DroppedDown = True
        End If

    End Sub

    Private Sub ComboPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPort.SelectedIndexChanged
        ' Shows the TCP settings panel only for TCP/IP, and the serial panel for any COM port.
        If ComboPort.Text = "TCP/IP" Then
            pnlTCP.Visible = True
            Panel1.Visible = False
        Else
            Panel1.Visible = True
            pnlTCP.Visible = False
        End If
    End Sub

    Private Sub txtTCPPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtTCPPort.KeyPress
        ' The TCP port box takes digits only, through the same TrapKey rule.
        e.Handled = TrapKey(Asc(e.KeyChar))
    End Sub
End Class
