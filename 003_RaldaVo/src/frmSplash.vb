' Checks the license state on a splash form, then reads the settings and starts collecting SMDR
' call records from a phone switch, either over a Telnet session or a serial port. startMain runs
' the first-use wizard, loads the settings through chkINI, and then picks CollectTelnetData or
' CollectRS232Thread from the Port setting. Both paths build complete record lines and hand each
' one to WriteToFile, which logs it if logging is on and passes it to the data handler. Serial
' bytes are read on a worker thread, while the UI thread pumps messages in a loop. Flags such as
' IsConnected, Demo and blnrestart tie those loops to the control events and menu items.
Option Strict Off
Option Explicit On 
Imports System.Threading

Public Class frmSplash

    ''' <summary>
    ''' STAThread is needed for the form and its ActiveX controls. Application.Run blocks until the
    ''' process is ended with End.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(New frmSplash)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The field initializer runs before InitializeComponent, so a second copy of the process is
    ''' detected and ended before any control is created.
    ''' </summary>
    Dim AppRunning As Boolean = IsAppRunning()
    Dim IsNewInstall As Boolean
    ''' <summary>
    ''' The port is configured in chkINI, opened in IsPortAvailable and read by initSMDR on the
    ''' worker thread.
    ''' </summary>
    Dim m_CommPort As New SMDRLib.Rs232
    Dim PortAvailable As Boolean = False 'determine if the  rs232 comm port is available
    ''' <summary>
    ''' Collects the bytes of the current serial line across reads, and is reset at each LF.
    ''' </summary>
    Dim strRS232 As String
    Dim chrRS232 As String
    ''' <summary>
    ''' Holds the unfinished Telnet record carried from one DataIn event to the next.
    ''' </summary>
    Dim strTelnet As String
    ''' <summary>
    ''' "/IP" selects Telnet. Any other value is treated as the serial port setting.
    ''' </summary>
    Dim strPort As String
    Dim strTCPPassword As String
    Dim strTCPHost As String
    Private data1 As New SMDRLib.DataHandler
    Dim t As Thread
    ''' <summary>
    ''' Time of the last successful connect, used to force a reconnect every 90 minutes.
    ''' </summary>
    Dim dConnect As DateTime

    ''' <summary>
    ''' In trial mode the splash stays up and collection starts only when btnContinue_Click or a
    ''' successful activation calls startMain. A registered copy starts at once.
    ''' </summary>
    Private Sub frmSplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LFile1.LFPassword = "LICENSE_FILE_PASSWORD"
            LFile1.LFOpenFlags = 0
            LFile1.EZTrial = 1
            LFile1.UseEZTrigger = True
            LFile1.LFName = strStartup & "\focus.lf"
            HelpProvider1.HelpNamespace = strStartup & "\RaldaVo.chm"
            DaysLeft = LFile1.DaysLeft
            If Demo Then
                'Application is in trial mode
                PanelTrial.Visible = True
                lblROMID.Text = LFile1.CPCompNo & " " & LFile1.TCSessionCode
                Me.Text = "RaldaVo - Unregistered Trial Version"
                lblDays.Text = DaysLeft

                If DaysLeft = 0 Then
                    Me.Text = "RaldaVo - Your Trial Version Has Expired"
                    btnContinue.Enabled = False
                End If
            Else
                'Application is registered
                Me.Text = "RaldaVo - Registered Version"
                SerialNumber = LFile1.CPCompNo & ":" & LFile1.SerialNum
                LabelSerial.Text = SerialNumber
                PanelTrial.Visible = False
                PanelActivate.Visible = False
                PanelReg.Visible = True
                btnExit.Visible = False
                Me.TopMost = True
                ' For either transport, startMain loops while collection runs and does not return.
                ' It enables Timer1 before that loop, so the tick can hide the splash while
                ' DoEvents pumps.
                startMain()
                Timer1.Enabled = True
            End If
        Catch ex As Exception
            MsgBox("Error 010. Please contact technical support at support@product.example", 16, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' More than one process with this process name means another copy is running, so this copy
    ''' warns and ends itself. If the process query fails, the error is shown and startup goes on.
    ''' </summary>
    Private Function IsAppRunning() As Boolean
        Try
            If Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName).Length > 1 Then
                MsgBox(Process.GetCurrentProcess.ProcessName & " is already running." & _
                vbCrLf & "To access the application right click on the icon in the system tray", 48, Process.GetCurrentProcess.ProcessName)
                ' Application is already running so exit program
                End
            End If
        Catch ex As Exception
            MsgBox("Error 009, Press OK to continue.", 64, "Error")
        End Try
    End Function

    ''' <summary>
    ''' The order matters: the first-use wizard may write settings that chkINI then reads, and
    ''' chkINI sets strPort and the connection values that the branch below uses. This method is
    ''' entered again on restart, from the menu, and after Continue or activation.
    ''' </summary>
    Private Sub startMain()
        IsNewInstall = InitINIFile()
        'check if the SMDR log to file option is selected 
        NotifyIcon1.Visible = True
        NotifyIcon1.Text = "RaldaVo " & strCOM
        LogToFile = getLogToFile()
        Me.chkINI()

        Me.Cursor = Cursors.Default
        Timer1.Enabled = True
        If strPort = "/IP" Then
            Telnet1.RemoteHost = strTCPHost
            CollectTelnetData()
        Else
            CollectRS232Thread()
        End If
    End Sub

    Private Sub CollectTelnetData()
        Dim dStart As DateTime = Now
        ' Setting Connected only starts the connection; the result arrives later through
        ' ConnectedEvent.
        Telnet1.Connected = True

        ' IsConnected is set by Telnet1_ConnectedEvent, which only runs while DoEvents pumps
        ' messages. After 35 seconds without a connection the process ends, unless this is a
        ' reconnect: Timer2 is then still running and tries again.
        While Not IsConnected
            Application.DoEvents()
            If Now > DateAdd(DateInterval.Second, 35, dStart) Then
                If Timer2.Enabled Then Exit Sub
                MsgBox("Error 012 - Could not connect to host: " & strTCPHost)
                End
            End If
        End While
        'now send an smdr command so that we can receive smdr data from the pbx
        Try
            ' The "SMDR" command asks the switch to stream records. A failed send is ignored.
            Telnet1.Send("SMDR" & vbCr)
        Catch

        End Try

        While IsConnected
            Application.DoEvents()

            'check if the number of days paramter is set to zero 
            If Demo Then chkLicenseFile()
            ' Example: connected at 10:00, at 11:31 the difference is 91 minutes, so a CR is sent,
            ' dConnect is reset and the session is dropped. Telnet1_Disconnected then sees
            ' IsConnected still True and arms Timer2 to reconnect.
            If DateDiff(DateInterval.Minute, dConnect, Now) > 90 Then
                If DateDiff(DateInterval.Minute, dConnect, Now) > 5 Then
                    Telnet1.Send(vbCr)
                End If
                dConnect = Now
                Telnet1.Disconnect()
            End If
            ' Sleeping 200 ms caps the loop at about five passes a second, and DoEvents keeps the
            ' UI responsive.
            System.Threading.Thread.Sleep(200)
        End While
    End Sub

    ''' <summary>
    ''' The worker thread runs initSMDR, while this UI thread pumps messages until blnrestart
    ''' becomes True. It then clears the flag and restarts collection through smdrRestart.
    ''' </summary>
    Private Sub CollectRS232Thread()
        t = New Thread(AddressOf Me.initSMDR)
        t.Start()
        Timer1.Enabled = True
        While Not blnrestart
            Application.DoEvents()


            If Demo Then chkLicenseFile()
            System.Threading.Thread.Sleep(100)
        End While
        blnrestart = False
        smdrRestart()
    End Sub

    ''' <summary>
    ''' Either condition ends the process at once. This is checked on every pass of both collection
    ''' loops while in trial mode.
    ''' </summary>
    Private Sub chkLicenseFile()
        If LFile1.IsClockTurnedBack Or LFile1.IsExpired Then
            MsgBox("Error 011 - please contact support", 16, "Error")
            End
        End If
    End Sub

    ''' <summary>
    ''' The port is added after a colon only when it is not 80; for example, 8080 gives
    ''' localhost:8080.
    ''' </summary>
    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem24.Click
        If WebPort = 80 Then
            Process.Start("IExplore", "http://localhost/")
        Else
            Process.Start("IExplore", "http://localhost:" & WebPort)
        End If
    End Sub

    Private Sub MenuItem26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem26.Click
        If MsgBox("Exiting the program will stop SMDR data collection. Are You Sure?", vbYesNo + vbExclamation, "Stop SMDR Collection?") = vbYes Then
            data1.cnnConnection.Close()
            NotifyIcon1.Visible = False
            data1 = Nothing
            End
        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. IsPortAvailable either returns True or ends the process, so the
    ''' loop starts in practice. Read exceptions are swallowed and the loop goes on until
    ''' StopDataCollection aborts the thread.
    ''' </summary>
    Private Sub initSMDR()
        Dim blnPortAvailable As Boolean


        Dim intData As Integer
        blnPortAvailable = IsPortAvailable(m_CommPort.Port)
        IsConnected = blnPortAvailable

        While blnPortAvailable
            ' Polls every 50 ms. Read(1) returns -1 once no byte is waiting.
            System.Threading.Thread.Sleep(50)
            Try
                'read number of bits available 1 in this case.
                intData = m_CommPort.Read(1)
                While intData <> -1
                    ' After Read(1), the single byte read sits at index 0 of the input buffer.
                    chrRS232 = Chr(m_CommPort.InputStream.Item(0)) 'Convert the one byte to the String
                    If chrRS232 = vbLf Then

                        ' Only LF ends a line, so any CR stays in the text and counts toward the
                        ' length. A 60-character record is passed on, but a short line such as
                        ' "OK" plus CR (3 characters) is dropped.
                        If Len(strRS232) > 10 Then
                            WriteToFile(strRS232 & vbCrLf)
                        End If
                        strRS232 = ""
                    Else
                        strRS232 = strRS232 & chrRS232
                    End If
                    intData = m_CommPort.Read(1)
                End While
            Catch ex As Exception

            End Try

        End While
        IsConnected = False
    End Sub

    ''' <summary>
    ''' Opens the key with write access. If the first-use value is set, the wizard is shown modally,
    ''' and the value is then cleared so the wizard appears once. A missing key or denied write
    ''' access raises an error that is shown in a message box, and startup goes on.
    ''' </summary>
    Private Function InitINIFile() As Boolean
        Try
            Dim regkey As Microsoft.Win32.RegistryKey
            regkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Focus", True)
            Dim blnFirstUse As Boolean = regkey.GetValue("RaldaVoFirstUse")
            If blnFirstUse Then
                Dim frm As New frmSetupWizard
                Me.TopMost = False
                frm.ShowDialog()
                Me.TopMost = True
            End If
            regkey.SetValue("RaldaVoFirstUse", False)
            regkey = Nothing
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' A missing settings file triggers the wizard before reading. The settings are then read into
    ''' the switch, port and transport fields that startMain and WriteToFile depend on.
    ''' </summary>
    Private Function chkINI() As Boolean
        Dim frm As frmSetupWizard

        If Not FileExists(strINI) Then

            'if settings.ini is not found run the setup wizard
            frm = New frmSetupWizard
            Me.TopMost = False
            frm.ShowDialog()
            Me.TopMost = True
            frm = Nothing
        End If
        Try


            Dim IniFile As New SMDRLib.IniFileReader(strINI)
            Manufacturer = IniFile.GetIniValue("Switch", "Manufacturer")
            Model = IniFile.GetIniValue("Switch", "Model")
            strPort = IniFile.GetIniValue("Port", "Port")

            'check if ports settings are for IP  or RS232 port 
            If strPort = "/IP" Then
                strTCPHost = IniFile.GetIniValue("TCP", "address")
                Telnet1.RemotePort = IniFile.GetIniValue("TCP", "port")
                strTCPPassword = IniFile.GetIniValue("TCP", "password")
                strCOM = "TCP/IP:" & strTCPHost
                NotifyIcon1.Text = "RaldaVo " & strCOM
            Else
                ' The serial fields come from the Port section, and the same Port value becomes
                ' the port number.
                m_CommPort.Port = IniFile.GetIniValue("Port", "Port")
                m_CommPort.BaudRate = IniFile.GetIniValue("Port", "Speed")
                m_CommPort.DataBit = IniFile.GetIniValue("Port", "DataBits")
                m_CommPort.Parity = IniFile.GetIniValue("Port", "Parity")
                m_CommPort.StopBit = IniFile.GetIniValue("Port", "StopBits")
                m_CommPort.BufferSize = 4096
                ' The tray text lists port, baud rate, parity, data bits and stop bits in that
                ' order.
                strCOM = "COM" & m_CommPort.Port & "," & m_CommPort.BaudRate & "," & m_CommPort.Parity & "," & m_CommPort.DataBit & "," & m_CommPort.StopBit
                NotifyIcon1.Text = "RaldaVo " & strCOM
            End If

            WebPort = IniFile.GetIniValue("application", "WebServerPort")
            'close the IniFile after updating the properties
            IniFile = Nothing
            ' Loads the switch-specific parameters into the handler before any record arrives.
            data1.getParamBySwitch("", Manufacturer, Model)
        Catch ex As Exception
            ' Any failure reading the settings reopens the setup wizard, and settings saved there
            ' are then read again. TopMost is dropped so the dialog is not hidden behind the splash.
            frm = New frmSetupWizard
            Me.TopMost = False
            If frm.ShowDialog() = DialogResult.OK Then chkINI()
            Me.TopMost = True
            frm = Nothing
        End Try
        System.GC.Collect()
    End Function

    ''' <summary>
    ''' FileInfo.Exists reports False for a missing file instead of throwing an error.
    ''' </summary>
    Public Function FileExists(ByVal FileFullPath As String) As Boolean

        Dim fi As New System.IO.FileInfo(FileFullPath)
        FileExists = fi.Exists
        fi = Nothing
    End Function

    ''' <summary>
    ''' Only the exact lowercase text "true" turns logging on. Any other value, or a read error,
    ''' leaves it False.
    ''' </summary>
    Private Function getLogToFile() As Boolean
        Dim l_IniFile As New SMDRLib.IniFileReader(strINI)
        Try
            If l_IniFile.GetIniValue("Application", "LogToFile") = "true" Then
                getLogToFile = True
            End If
        Catch ex As Exception

            getLogToFile = False


        End Try
        l_IniFile = Nothing
    End Function

    ''' <summary>
    ''' On failure it shows the error and ends the process, so a caller only ever sees True. This
    ''' runs on the worker thread.
    ''' </summary>
    Private Function IsPortAvailable(ByVal ComPort As Integer) As Boolean
        Try

            m_CommPort.Open()

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "Error Opening Serial Port")

            End
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Every complete record from both transports passes through here. The "djm" model gets its own
    ''' parser, and all other models are parsed by manufacturer. Logged records start with "#", and
    ''' Telnet errors start with "##".
    ''' </summary>
    Private Function WriteToFile(ByVal message As String)

        If LogToFile Then
            data1.WriteToLogFile("#" & message & vbCrLf)
        End If

        If Model = "djm" Then
            data1.SetSMDR_DJM(message)
        Else
            data1.setSMDR(message, Manufacturer)
        End If
    End Function

    ''' <summary>
    ''' Closing the form always ends the whole process through exitApp.
    ''' </summary>
    Private Sub frmSplash_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        exitApp()
    End Sub

    ''' <summary>
    ''' Hides the splash on the first tick and disables itself, so it fires once each time it is
    ''' enabled.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Cursor = Cursors.Default
        Me.Hide()
        Timer1.Enabled = False
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick


        Me.Cursor = Cursors.WaitCursor
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' For Telnet, IsConnected is cleared before Disconnect, so Telnet1_Disconnected takes the
    ''' stopped branch and does not arm Timer2. For serial, the reader thread is aborted before the
    ''' port closes, so it never reads a closed port.
    ''' </summary>
    Private Sub StopDataCollection()
        If strPort = "/IP" Then
            'close the telnet session
            IsConnected = False
            Telnet1.Disconnect()
        Else
            'the program running from an RS232 port then kill the thread before closing the port.

            t.Abort()
            'close the com port
            m_CommPort.Close()
            IsConnected = False
            System.Threading.Thread.Sleep(200)

        End If
    End Sub

    Private Sub smdrRestart()


        StopDataCollection()
        startMain()

    End Sub

    ''' <summary>
    ''' CPCheck(0) returning 1 marks the copy as registered. Demo drives the Load branch and the
    ''' chkLicenseFile calls in the loops.
    ''' </summary>
    Private Sub LFile1_StatusChanged(ByVal sender As Object, ByVal e As AxSKCLLib._ILFileEvents_StatusChangedEvent) Handles LFile1.StatusChanged
        If LFile1.CPCheck(0) = 1 Then
            Demo = False
        Else
            Demo = True
        End If
    End Sub


    Private Sub LFile1_Error(ByVal sender As Object, ByVal e As System.EventArgs) Handles LFile1.Error

    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        exitApp()

    End Sub

    ''' <summary>
    ''' The tray icon is hidden before End so no stale icon is left behind. Errors while closing the
    ''' data connection are ignored.
    ''' </summary>
    Private Sub exitApp()
        NotifyIcon1.Visible = False
        Try
            data1.cnnConnection.Close()
            data1 = Nothing
        Catch ex As Exception

        End Try

        End
    End Sub

    ''' <summary>
    ''' This button is disabled once the trial has expired.
    ''' </summary>
    Private Sub btnContinue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnContinue.Click
        Me.Cursor = Cursors.WaitCursor
        startMain()
    End Sub

    Private Sub btnRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        PanelTrial.Visible = False
        PanelActivate.Visible = True
        TextCompNo.Text = LFile1.CPCompNo
    End Sub

    ''' <summary>
    ''' Non-numeric text makes CInt throw, which is reported as a failed activation. Only a return
    ''' of 30 counts as success. After success, startMain loops, so the panel reset below runs only
    ''' after collection stops.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim i As Integer
        Me.Cursor = Cursors.WaitCursor
        Try
            i = LFile1.TCode(CInt(TextRegKey1.Text), 0, CInt(TextSession.Text), 0, 0)
            If i <> 30 Then
                MsgBox("Error Activating Product. Please check your activation code and try again.", 48, "Activation Error")
            Else
                MsgBox("Thank you for purchasing RaldaVo", 64, "Activation Success")
                Me.Cursor = Cursors.WaitCursor
                startMain()
            End If
        Catch ex As Exception
            MsgBox("Error Activating Product. Please check your activation code and try again.", 48, "Debug Error")
        End Try
        PanelActivate.Visible = False
        PanelTrial.Visible = True
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub TextCompNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextCompNo.Click
        MsgBox("The first digits of your Activation Code MUST match this Computer ID. If your code does not match it is not for this installation of RaldaVo.", 64, "Computer ID")
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Process.Start("http://www.vendor.example/store/BuyIT")
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    ''' <summary>
    ''' Toggles collection. The stop branch also updates the tray text and the menu caption to
    ''' match.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        If IsConnected Then
            StopDataCollection()
            strCOM = "Stopped"
            IsConnected = False
            NotifyIcon1.Text = "RaldaVo " & strCOM
            MenuItem3.Text = "Start Data Collection"
        Else
            MenuItem3.Text = "Stop Data Collection"
            startMain()
        End If

    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Help.ShowHelp(Me, HelpProvider1.HelpNamespace)
    End Sub

    ''' <summary>
    ''' The dialog is modal, and collection keeps running during it only through the pumping loops.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Dim frm As New frmProperties()
        frm.ShowDialog()
        frm = Nothing
        System.GC.Collect()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim frm As New frmAbout
        frm.ShowDialog()
        frm = Nothing
        System.GC.Collect()
    End Sub

    Private Sub Telnet1_DataIn(ByVal sender As Object, ByVal e As AxTELNETLib._ITelnetEvents_DataInEvent) Handles Telnet1.DataIn
        Dim intcnt As Integer
        Dim s As String
        Dim pieces As Object
        s = e.text
        ' Removes U+2009 characters before the text is split.
        s = s.Replace(ChrW(&H2009), "")
        Try
            ' Each CR-separated piece is handled on its own. The login reply goes out before the
            ' piece itself is passed on, and "assword:" matches either case of the first letter.
            ' The piece after the last CR is a record still on its way: it waits in strTelnet for
            ' the rest, unless it was a prompt, which is answered and dropped.
            pieces = Split(strTelnet & s, vbCr)

            ' Example: strTelnet "ABC" and incoming "DEF", CR, "GHI", CR, "JK" give the pieces
            ' "ABCDEF", "GHI" and "JK". The first two are passed on and "JK" is carried over.
            For intcnt = 0 To UBound(pieces)
                If InStr(pieces(intcnt), "login:") Then
                    Telnet1.Send("smdr" & vbCr)
                    pieces(intcnt) = ""
                End If
                If InStr(pieces(intcnt), "assword:") Then
                    Telnet1.Send(strTCPPassword & vbCr)
                    pieces(intcnt) = ""
                End If
                'write the smdr data the phonebook class for processing.
                If intcnt < UBound(pieces) Then WriteToFile(Clean(pieces(intcnt)))
            Next
            strTelnet = pieces(UBound(pieces))

        Catch ex As Exception
            If LogToFile Then
                data1.WriteToLogFile("##" & ex.Message & vbCrLf)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Trim removes only spaces. The loop then keeps characters 32 to 126, dropping tabs, CR, LF
    ''' and non-ASCII. For example, " 12:01", tab, "555 " becomes "12:01555". An empty string gives
    ''' an empty array, so the loop is skipped and "" is returned.
    ''' </summary>
    Private Function Clean(ByVal message As String) As String
        Dim ch() As Char
        'return characters from 32 to 126 all others can be removed ie 31 to negativenumbers.
        Dim newmessage As String
        newmessage = ""
        ch = Trim(message)
        For intCnt As Integer = 0 To UBound(ch)

            If Asc(ch(intCnt)) > 31 And Asc(ch(intCnt)) < 127 Then
                newmessage = newmessage & ch(intCnt)
            End If
        Next
        Clean = newmessage

    End Function

    ''' <summary>
    ''' Ends the wait loop in CollectTelnetData, stops the Timer2 retries and starts the 90-minute
    ''' clock.
    ''' </summary>
    Private Sub Telnet1_ConnectedEvent(ByVal sender As Object, ByVal e As AxTELNETLib._ITelnetEvents_ConnectedEvent) Handles Telnet1.ConnectedEvent
        IsConnected = True
        Timer2.Enabled = False
        dConnect = Now
        If LogToFile Then
            data1.WriteToLogFile(CStr(dConnect) & ":Connected To:" & Me.Telnet1.RemoteHost & vbCrLf)
        End If
    End Sub

    Private Sub Telnet1_Disconnected(ByVal sender As Object, ByVal e As AxTELNETLib._ITelnetEvents_DisconnectedEvent) Handles Telnet1.Disconnected

        If LogToFile Then
            data1.WriteToLogFile(CStr(dConnect) & ":Disconnected:" & Me.Telnet1.RemoteHost & vbCrLf)


        End If
        ' IsConnected still True means the drop was not asked for through StopDataCollection, so
        ' Timer2 is armed to reconnect. Otherwise collection was stopped on purpose, and the menu
        ' offers Start.
        If IsConnected Then
            IsConnected = False
            Timer2.Enabled = True

        Else
            MenuItem3.Text = "Start Data Collection"
        End If
    End Sub

    ''' <summary>
    ''' Each tick retries the connection. While Timer2 stays enabled, the 35-second timeout in
    ''' CollectTelnetData returns instead of ending the process.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        CollectTelnetData()
    End Sub

    Private Sub Telnet1_Error(ByVal sender As Object, ByVal e As AxTELNETLib._ITelnetEvents_ErrorEvent) Handles Telnet1.Error

    End Sub

    Private Sub PanelTrial_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PanelTrial.Paint

    End Sub
End Class
