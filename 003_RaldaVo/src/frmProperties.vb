' Edits the switch, port and web-server settings kept in the XML-backed INI file named by
' Global1.strINI, plus a machine Run-key entry that starts the program at logon. On load, the
' manufacturer list is filled from .inf files and the port list from the registry before getINI
' copies the saved values into the controls. isLoaded is set only at the end, so the combo
' handlers stay quiet while that happens. Saving (Button2, then setINI) writes every control back.
' If the web server or port differs from what getINI read, it then installs or registers the
' server or creates an IIS virtual directory. Finally it updates the Run key and closes the form.
Imports System.Collections.Specialized
Imports System.IO
Imports System.Environment
Imports Microsoft.Win32
Imports System.DirectoryServices
Imports System.Threading

Public Class frmProperties
   Inherits System.Windows.Forms.Form
   ''' <summary>
   ''' strWebServer and strWebPort hold the values getINI read, so setINI can tell whether the user
   ''' changed the server or its port.
   ''' </summary>
   Dim strWebServer As String
   Dim strWebPort As String
   ''' <summary>
   ''' Set by setWebServerOptions when IIS reports a version; it drives the 8080 default and the
   ''' check that refuses port 80.
   ''' </summary>
   Dim IISInstalled As Boolean = False
   Dim programFiles As String = GetEnvironmentVariable("ProgramFiles")
   Dim sysDirectory As String = SystemDirectory
   ''' <summary>
   ''' Path of the server executable that setINI starts to register or unregister the site;
   ''' InstallCassini declares its own local of the same name for the installer path.
   ''' </summary>
   Dim sFileCassini As String = programFiles & "\UltiDev\Cassini Web Server for ASP.NET 1.1\UltiDevCassinWebServer.exe"
   ''' <summary>
   ''' Stays False until Load finishes, so the ComboBox1 and ComboBox2 handlers don't reload models
   ''' or prompt while getINI sets their text.
   ''' </summary>
   Dim isLoaded As Boolean = False

   Private Sub frmProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
      ' Both lists are filled before getINI, because getINI selects saved values by matching them
      ' against existing items.
      ComboBox1.Items.Clear()
      GetManufacturersFromInf()
      getComPorts()
      getINI()
      isLoaded = True
   End Sub

   ''' <summary>
   ''' The model list is loaded from the saved manufacturer's .inf before the model text is set. A
   ''' saved port of "/IP" means TCP. Any other value is matched against "COM" plus the value, so
   ''' "1" selects "COM1". When no port, baud or data-bits item matches, that combo keeps its
   ''' earlier selection.
   ''' </summary>
   Private Function getINI() As Boolean
      Dim objINI As New SMDRLib.IniFileReader(Global1.strINI)
      Dim sPort As String
      Dim i As Integer

      ComboBox1.Text = objINI.GetIniValue("Switch", "Manufacturer")
      GetModelFromInf(Global1.strStartup & "\" & objINI.GetIniValue("Switch", "Manufacturer") & ".inf")
      ComboBox2.Text = objINI.GetIniValue("Switch", "Model")

      sPort = objINI.GetIniValue("Port", "Port")
      If sPort = "/IP" Then
         ComboPort.Text = "TCP/IP"
         txtTCPHost.Text = objINI.GetIniValue("TCP", "Address")
         txtTCPPort.Text = objINI.GetIniValue("TCP", "Port")
         txtTCPPassword.Text = objINI.GetIniValue("TCP", "Password")
      Else
         For i = 0 To ComboPort.Items.Count - 1
            If ComboPort.Items(i) = "COM" & objINI.GetIniValue("Port", "Port") Then
               ComboPort.Text = ComboPort.Items(i)
            End If
         Next
      End If
      For i = 0 To ComboBaud.Items.Count - 1
         If ComboBaud.Items(i) = objINI.GetIniValue("Port", "Speed") Then
            ComboBaud.Text = ComboBaud.Items(i)
         End If
      Next
      For i = 0 To ComboDataBits.Items.Count - 1
         If ComboDataBits.Items(i) = objINI.GetIniValue("Port", "DataBits") Then
            ComboDataBits.Text = ComboDataBits.Items(i)
         End If
      Next

      ' Parity and StopBits are stored as list positions and converted implicitly from the stored
      ' string to an index.
      ComboParity.SelectedIndex = objINI.GetIniValue("Port", "Parity")
      ComboStopBits.SelectedIndex = objINI.GetIniValue("Port", "StopBits")

      chkRunOnStart.Checked = chkIsRunOnStart()
      ' Must run before the WebServer value is applied: it adds the IIS entry and sets
      ' IISInstalled, which the port default below depends on.
      setWebServerOptions()

      strWebServer = objINI.GetIniValue("Application", "WebServer")
      If strWebServer = "" Then
         cWebServer.SelectedIndex = 0
      Else
         cWebServer.Text = objINI.GetIniValue("Application", "WebServer")
      End If

      strWebPort = objINI.GetIniValue("Application", "WebServerPort")
      ' A missing or non-numeric port becomes 80, or 8080 when IIS was found.
      If Not IsNumeric(strWebPort) Then
         txtWebServerPort.Text = 80
         If IISInstalled = True Then
            txtWebServerPort.Text = "8080"
         End If
      Else
         txtWebServerPort.Text = objINI.GetIniValue("Application", "WebServerPort")
      End If
      objINI = Nothing

   End Function

   ''' <summary>
   ''' If the InetStp key is absent, OpenSubKey returns Nothing and GetValue throws; the catch
   ''' leaves IISInstalled False and the list with only its default server.
   ''' </summary>
   Private Sub setWebServerOptions()
      Dim objIIS As RegistryKey
      Dim value As String
      Dim programFiles As String = GetEnvironmentVariable("ProgramFiles")

      ' If there is a version of IIS installed add it to the options
      cWebServer.Text = "Cassini Web Server"
      Try
         ' Open the IIS key
         objIIS = Registry.LocalMachine.OpenSubKey("Software\Microsoft\InetStp", False)

         ' Read the Version Value
         value = objIIS.GetValue("VersionString")

         ' Was the key there?
         If value <> "" Then
            cWebServer.Items.Add("Microsoft IIS " & value)
            IISInstalled = True
         End If
      Catch ex As Exception
         IISInstalled = False
      End Try
      If IISInstalled = True Then
         txtWebServerPort.Text = "8080"
      End If
   End Sub

   ''' <summary>
   ''' An absent InetStp key makes the read throw, which is swallowed; the function returns its
   ''' default False either way.
   ''' </summary>
   Private Function InstallWebApplications() As Boolean
      Dim objIIS As RegistryKey
      Dim value As String
      Dim programFiles As String = GetEnvironmentVariable("ProgramFiles")
      Dim sIISPath As String

      ' Get IIS Program Location
      Try
         ' Open the IIS key
         objIIS = Registry.LocalMachine.OpenSubKey("Software\Microsoft\InetStp", False)

         ' Read the WWW Root Path
         sIISPath = objIIS.GetValue("PathWWWRoot")
      Catch ex As Exception
         ' IIS Is not available.
      End Try

   End Function

   ''' <summary>
   ''' A missing "RaldaVo" value, a missing key or any other failure all count as not set.
   ''' </summary>
   Private Function chkIsRunOnStart() As Boolean

      Dim runKey As Microsoft.Win32.RegistryKey
      Try
         ' Check the registry and set the value accordingly
         Dim RegKeyString As String
         runKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", False)
         RegKeyString = runKey.GetValue("RaldaVo")
         If RegKeyString Is Nothing Then
            Return False
         Else
            Return True
         End If
      Catch ex As Exception
         Return False
      End Try

   End Function

   Private Sub setINI()
      Dim objINI As New SMDRLib.IniFileReader(Global1.strINI)
      objINI.SetIniValue("Application", "Path", Application.StartupPath)
      ' Mid from position 4 drops the first three characters, so "COM3" is stored as "3" and
      ' "TCP/IP" as "/IP", the form getINI tests for.
      objINI.SetIniValue("Port", "Port", Mid(ComboPort.Text, 4))
      ' Int on non-numeric text throws, and nothing here catches it, so the exception leaves
      ' setINI before any later step runs.
      objINI.SetIniValue("Port", "Speed", Int(ComboBaud.Text))
      objINI.SetIniValue("Port", "Databits", Int(ComboDataBits.Text))
      objINI.SetIniValue("Port", "Parity", ComboParity.SelectedIndex)
      objINI.SetIniValue("Port", "Stopbits", Int(ComboStopBits.Text))

      objINI.SetIniValue("Switch", "Manufacturer", ComboBox1.Text)
      objINI.SetIniValue("Switch", "Model", ComboBox2.Text)

      objINI.SetIniValue("Application", "WebServer", cWebServer.Text)
      objINI.SetIniValue("Application", "WebServerPort", txtWebServerPort.Text)

      objINI.SetIniValue("TCP", "Address", txtTCPHost.Text)
      objINI.SetIniValue("TCP", "Port", txtTCPPort.Text)
      objINI.SetIniValue("TCP", "Password", txtTCPPassword.Text)

      ' Runs only when the chosen server differs from the one loaded. The bundled server is
      ' installed if its executable is missing; an IIS choice gets a "RaldaVo" virtual directory
      ' pointing at the etc folder.
      If Not cWebServer.Text = strWebServer Then
         If cWebServer.Text = "Cassini Web Server" Then
            If FileExists(sFileCassini) = False Then
               InstallCassini()
            End If
         Else
            If InStr(cWebServer.Text, "IIS") Then
               CreateIISVirtualDir("LocalHost", "RaldaVo", Application.StartupPath & "\etc")
            End If
         End If
      End If
      ' When the port changed and the bundled server is chosen, any earlier registration is
      ' removed first (only if a port had been saved). After a 700 ms pause, the etc folder is
      ' registered with Login.aspx on the new port. For port 8080, the arguments end "Login.aspx
      ' 8080 /DontKeepRunning". Neither start waits for the process to exit.
      If Not txtWebServerPort.Text = strWebPort Then
         Dim procStart As New ProcessStartInfo()
         procStart.FileName = sFileCassini
         procStart.CreateNoWindow = True
         If cWebServer.Text = "Cassini Web Server" Then
            If Not strWebPort = "" Then
               procStart.Arguments = " /unregister 04C33BCD-6445-4D57-B7F7-862B930E2983"
               Process.Start(procStart)
               Thread.Sleep(700)
            End If
            procStart.Arguments = " /register """ & Application.StartupPath & _
               "\etc"" 04C33BCD-6445-4D57-B7F7-862B930E2983 Login.aspx " & _
               txtWebServerPort.Text & " /DontKeepRunning"
            Process.Start(procStart)
         End If
      End If

      ' The reader's XML document is written to Global1.strINI here, after the web server steps.
      objINI.XmlDoc.Save(Global1.strINI)
      objINI = Nothing

      ' Errors here are discarded, including DeleteValue when no "RaldaVo" value exists and a
      ' denied write to LocalMachine.
      Try
         If chkRunOnStart.Checked = True Then
            Dim runKey As Microsoft.Win32.RegistryKey
            runKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            ' The Run value is the entry assembly's full path, so the program starts at logon.
            runKey.SetValue("RaldaVo", System.Reflection.Assembly.GetEntryAssembly.Location)
         Else
            Dim runKey As Microsoft.Win32.RegistryKey
            runKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run", True)
            runKey.DeleteValue("RaldaVo")
         End If
      Catch ex As Exception
      End Try
      Me.Close()
   End Sub

   Private Sub WriteRunOnStart()

   End Sub


   ''' <summary>
   ''' msiexec installs quietly and is awaited; the local sFileCassini names the installer in the
   ''' include folder, not the server executable.
   ''' </summary>
   Private Sub InstallCassini()
      Dim sFileCassini As String = Application.StartupPath & "\include\CassiniServer1Setup.msi"
      Dim procStart As New ProcessStartInfo
      procStart.FileName = "msiexec.exe"
      procStart.Arguments = "/quiet /i """ & sFileCassini & """"
      ' Waits for the installer, so the register step below finds the server it installed.
      Process.Start(procStart).WaitForExit()
   End Sub

   ''' <summary>
   ''' Each value under SERIALCOMM adds a port name such as "COM1", and the first is selected. A
   ''' missing key, or an empty one where selecting index 0 throws, leaves the list empty after the
   ''' caught exception. "TCP/IP" is added after the Try, so it is present and last in every case.
   ''' </summary>
   Private Sub getComPorts()
      Try
         Dim regkeySerialCom As Microsoft.Win32.RegistryKey
         ' Get the LocalMachine Registry
         regkeySerialCom = Microsoft.Win32.Registry.LocalMachine
         ' Open the SERIALCOMM Subkey
         regkeySerialCom = regkeySerialCom.OpenSubKey("HARDWARE\\DEVICEMAP\\SERIALCOMM")
         ComboPort.Items.Clear()
         Dim sKeys As Object
         sKeys = regkeySerialCom.GetValueNames()
         Dim i As Integer
         For i = LBound(sKeys) To UBound(sKeys)
            ComboPort.Items.Add(regkeySerialCom.GetValue(sKeys(i)))
         Next
         ComboPort.SelectedIndex = 0
      Catch ex As Exception
      End Try
      ComboPort.Items.Add("TCP/IP")
   End Sub

   ''' <summary>
   ''' Files ending ".inf" or ".INF" add their name up to the first dot, uppercased, so "abc.inf"
   ''' adds "ABC". Other casings such as ".Inf", and names beginning with a dot, add nothing.
   ''' </summary>
   Private Sub GetManufacturersFromInf()
      Dim Dir As New IO.DirectoryInfo(Global1.strStartup)
      Dim File As IO.FileInfo
      Dim parts As Object
      For Each File In Dir.GetFiles()
         If File.Extension = ".inf" Or File.Extension = ".INF" Then
            parts = Split(File.Name, ".")
            If Len(parts(0)) > 0 Then
               ComboBox1.Items.Add(UCase(parts(0)))
            End If
         End If
      Next

   End Sub

   ''' <summary>
   ''' Models are the section names of the given .inf, uppercased; a file with no sections leaves
   ''' the list empty.
   ''' </summary>
   Private Sub GetModelFromInf(ByVal FileName As String)
      Dim objINIFile As New SMDRLib.IniFileReader(FileName)
      Dim i
      ComboBox2.Items.Clear()
      Dim sectionArray As String()
      Dim sections As StringCollection = objINIFile.AllSections
      If sections.Count = 0 Then
         ComboBox2.Items.Clear()
      Else
         ReDim sectionArray(sections.Count - 1)
         sections.CopyTo(sectionArray, 0)
         For i = 0 To UBound(sectionArray)
            ComboBox2.Items.Add(UCase(sectionArray(i)))
         Next
      End If
      objINIFile = Nothing
   End Sub

   ''' <summary>
   ''' Proceeds only when the AppIsolated schema property's Syntax is not "BOOLEAN". It then creates
   ''' the folder if needed, deletes any existing child with the same name, and adds an
   ''' IIsWebVirtualDir with the settings below. AppCreate with 1 turns it into an application. Any
   ''' failure is rethrown to setINI, which doesn't catch it.
   ''' </summary>
   Private Sub CreateIISVirtualDir(ByVal WebSite As String, ByVal AppName As String, ByVal Path As String)
      Dim bCreate As Boolean
      Dim bFolderCreated As Boolean

      Dim em As DirectoryEntry = New DirectoryEntry("IIS://" + WebSite + "/Schema/AppIsolated")
      bCreate = Not (em.Properties("Syntax").Value.ToString.ToUpper = "BOOLEAN")
      em.Dispose()

      If bCreate Then
         Try
            ' Connect to Web Site Root Folder
            Dim oRoot As DirectoryEntry = _
               New DirectoryEntry("IIS://" + WebSite + "/W3SVC/1/Root")
            If Not Directory.Exists(Path) Then
               Directory.CreateDirectory(Path)
               bFolderCreated = True
            End If

            ' Check for vDir and remove it if exists
            Dim oChild As DirectoryEntry
            For Each oChild In oRoot.Children
               If oChild.Name = AppName Then
                  oRoot.Invoke("Delete", New String() {oChild.SchemaClassName, AppName})
                  oRoot.CommitChanges()
                  Exit For
               End If
            Next

            ' Create Virtual Directory
            Dim oNewDir As DirectoryEntry = oRoot.Children.Add(AppName, "IIsWebVirtualDir")
            ' Set Path
            oNewDir.Properties("Path")(0) = Path
            oNewDir.Properties("AppFriendlyName")(0) = AppName
            ' Disable Directory Browsing
            oNewDir.Properties("EnableDirBrowsing")(0) = False
            ' Read Access
            oNewDir.Properties("AccessRead")(0) = True
            ' Run Script Access
            oNewDir.Properties("AccessExecute")(0) = True
            ' Disable Write Access
            oNewDir.Properties("AccessWrite")(0) = False
            ' Script Access
            oNewDir.Properties("AccessScript")(0) = True
            ' NTLM Authentication
            oNewDir.Properties("AuthNTLM")(0) = True
            ' Enable Default Doc
            oNewDir.Properties("EnableDefaultDoc")(0) = True
            ' Default Documents
            oNewDir.Properties("DefaultDoc")(0) = "default.htm,default.aspx,default.asp"
            ' Allow parent paths
            oNewDir.Properties("AspEnableParentPaths")(0) = True

            ' Save the vDir
            oNewDir.CommitChanges()
            ' Make the directory an application.
            oNewDir.Invoke("AppCreate", New Object() {1})

         Catch ex As Exception
            ' Only a folder this call created is removed; Directory.Delete without recursion
            ' succeeds only if the folder is still empty.
            If bFolderCreated Then
               Directory.Delete(Path)
            End If
            Throw ex
         End Try
      End If
   End Sub

   Private Sub txtWebServerPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtWebServerPort.KeyPress
      ' Handled = True discards the keystroke, so only what TrapKey allows reaches the box.
      e.Handled = TrapKey(Asc(e.KeyChar))
   End Sub

   ''' <summary>
   ''' KCode arrives as a string and is compared numerically. '5' gives 53 and is allowed; '.' gives
   ''' 46 and is blocked; 8 is Backspace.
   ''' </summary>
   Private Function TrapKey(ByVal KCode As String) As Boolean
      ' Allow only numbers (decimal, 0 to 9) and the BACKSPACE key. TrapKey allows
      ' the specified key to be handled normally. Setting TrapKey to True indicates
      ' the keystroke should be ignored. Any keystroke that is ignored can't be
      ' entered and doesn't cause visible and audible feedback.
      If ((KCode >= 48 And KCode <= 57) Or KCode = 8) Then
         TrapKey = False
      Else
         TrapKey = True
      End If
   End Function

   Public Function FileExists(ByVal FileFullPath As String) As Boolean
      Dim oFile As New System.IO.FileInfo(FileFullPath)
      FileExists = oFile.Exists
      oFile = Nothing
   End Function

   Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
      Me.Close()
   End Sub

   ''' <summary>
   ''' Only Yes saves; setINI closes the form itself, so No closes without writing.
   ''' </summary>
   Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
      Dim iResult As MsgBoxResult
      iResult = MsgBox("Save Changes To Properties ?", MsgBoxStyle.YesNo, "Properties")
      If iResult = MsgBoxResult.Yes Then
         setINI()
      Else
         Me.Close()
      End If
   End Sub

   Private Sub cWebServer_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cWebServer.SelectedIndexChanged
      ' An IIS choice pins the port at 80 and locks the box. Any other choice unlocks it and
      ' restores 8080 when IIS exists, since IIS is taken to hold 80.
      If InStr(cWebServer.SelectedItem, "IIS") > 0 Then
         txtWebServerPort.Text = "80"
         txtWebServerPort.Enabled = False
      Else
         If IISInstalled = True Then
            txtWebServerPort.Text = "8080"
         End If
         txtWebServerPort.Enabled = True
      End If
   End Sub

   Private Sub txtWebServerPort_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtWebServerPort.Validating
      ' While IIS is present, typing 80 is refused: focus stays in the box and the text is reset
      ' to 8080.
      If IISInstalled And txtWebServerPort.Text = "80" Then
         MsgBox("IIS is already installed using Port 80" & Chr(13) & "Please select a different port.", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical, "Web Server Setup")
         txtWebServerPort.Text = "8080"
         e.Cancel = True
      End If
   End Sub

   ''' <summary>
   ''' The model's COM value is comma-separated as baud, parity index, data bits, stop bits, so
   ''' "9600,0,8,1" sets 9600 baud, the first parity entry, 8 data bits and 1 stop bit.
   ''' </summary>
   Private Sub GetDefaultComSettings(ByVal sManuf As String, ByVal sSwitch As String)
      Dim objINI As New SMDRLib.IniFileReader(Application.StartupPath & "\" & sManuf & ".inf")
      Dim parts As Object
      parts = Split(objINI.GetIniValue(sSwitch, "COM"), ",")
      ComboBaud.Text = parts(0)
      ComboStopBits.Text = parts(3)
      ComboParity.SelectedIndex = Int(parts(1))
      ComboDataBits.Text = parts(2)
      objINI = Nothing
   End Sub

   ''' <summary>
   ''' After the dialog, the manufacturer list is rebuilt and dropped open so any new .inf file
   ''' shows up.
   ''' </summary>
   Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
      Dim frmCustomSwitch As New frmCustomSwitch
      frmCustomSwitch.ShowDialog()
      ComboBox1.Items.Clear()
      GetManufacturersFromInf()
      ComboBox1.DroppedDown = True
      frmCustomSwitch = Nothing
   End Sub

   Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
      If isLoaded = True Then
         GetModelFromInf(Global1.strStartup & "\" & ComboBox1.SelectedItem & ".inf")
         ' Selecting index 0 raises ComboBox2's handler, which offers to load that model's default
         ' COM settings.
         ComboBox2.SelectedIndex = 0
      End If
   End Sub

   Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged
      If isLoaded = True Then
         ' A failure while reading defaults, such as a COM value with fewer than four fields, is
         ' discarded, and the controls keep whatever was already set.
         If MsgBox("Load Default COM Settings For:" & ComboBox2.SelectedItem, MsgBoxStyle.YesNo, "Load Default Values") = MsgBoxResult.Yes Then
            Try
               GetDefaultComSettings(ComboBox1.SelectedItem, ComboBox2.SelectedItem)
            Catch ex As Exception
            End Try
         End If
      End If
   End Sub

   Private Sub ComboPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboPort.SelectedIndexChanged
      ' Only the panel for the chosen connection type is shown: TCP fields for "TCP/IP", serial
      ' fields otherwise.
      If ComboPort.Text = "TCP/IP" Then
         pnlRS232.Visible = False
         pnlTCP.Visible = True
      Else
         pnlRS232.Visible = True
         pnlTCP.Visible = False
      End If
   End Sub
End Class
