' Runs frmSplash's private collection methods by reflection against the PBX process, which plays
' records.txt to the program over a serial line or a telnet port. Settings writes focus.ini from
' scratch and has the form read it; a test then starts collection, pumps the form's events until
' rows appear in the SMDR table of db1.mdb, and checks those rows and client.log. Each test gets a
' fresh form, and Dispose kills every process the test started, so no stub outlives its test.
Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Xunit

''' <summary>
''' Collection through frmSplash's own code, behind the licence check: the settings read by chkINI,
''' the serial worker initSMDR, the telnet control's events, WriteToFile and StopDataCollection,
''' with the stand-in switch (stubs/PBX) at the other end.
''' </summary>
Public Class CollectionTests
    Implements IDisposable

    Private ReadOnly splash As frmSplash
    Private ReadOnly started As New List(Of System.Diagnostics.Process)
    Private tcpPort As Integer

    Public Sub New()
        AppFolder.Create()
        ' Relative paths such as client.log, COM7, SWITCH, PBX.exe and records.txt resolve in the
        ' program's own folder.
        Environment.CurrentDirectory = Application.StartupPath
        File.Delete("client.log")
        splash = New frmSplash
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        splash.Dispose()
        For Each process As System.Diagnostics.Process In started
            If Not process.HasExited Then process.Kill()
        Next
    End Sub

    Private Function Start(ByVal program As String, ByVal arguments As String) As System.Diagnostics.Process
        Start = System.Diagnostics.Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = Application.StartupPath})
        started.Add(Start)
    End Function

    Private Function CallSplash(ByVal name As String) As Object
        ' Calls a private parameterless instance method by name and returns its result.
        Return GetType(frmSplash).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(splash, Nothing)
    End Function

    ''' <summary>focus.ini for the shipped Panasonic switch on the given port, read as startMain reads it.</summary>
    Private Sub Settings(ByVal port As String)
        ' The file is read, then its document is emptied and given a bare ini root, so only the
        ' settings listed below remain.
        Dim ini As New SMDRLib.IniFileReader(strINI)
        ini.XmlDoc.RemoveAll()
        ini.XmlDoc.AppendChild(ini.XmlDoc.CreateElement("ini"))
        ' "7" stands for COM7 and "/IP" for TCP/IP, as the tray texts show; the TCP port comes
        ' from tcpPort when Settings runs, so it must be set first.
        For Each setting As String() In {({"Switch", "Manufacturer", "PANASONIC"}), ({"Switch", "Model", "KX-TDA100"}), ({"Port", "Port", port}),
                                         ({"Port", "Speed", "9600"}), ({"Port", "Databits", "8"}), ({"Port", "Parity", "0"}), ({"Port", "Stopbits", "1"}),
                                         ({"TCP", "Address", "127.0.0.1"}), ({"TCP", "Port", tcpPort.ToString()}), ({"TCP", "Password", "secret"}),
                                         ({"Application", "WebServerPort", "8080"}), ({"Application", "LogToFile", "true"})}
            ini.SetIniValue(setting(0), setting(1), setting(2))
        Next
        ini.XmlDoc.Save(strINI)
        LogToFile = CallSplash("getLogToFile")
        CallSplash("chkINI")
    End Sub

    Private Function Rows() As ADODB.Recordset
        Dim db As New ADODB.Connection
        db.ConnectionTimeout = 20
        ' The database is found through the AppStartPath value under Software\Focus in the
        ' machine's registry.
        db.Open("Data Source=" & Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Focus").GetValue("AppStartPath") & "\db1.mdb")
        ' Ordered by date then extension, so the tests find a given row by its position.
        Rows = db.Execute("SELECT * FROM SMDR ORDER BY smdrDate, smdrExtension")
        db.Close()
    End Function

    Private Function RowCount() As Integer
        Dim all As ADODB.Recordset = Rows()
        While Not all.EOF
            RowCount += 1
            all.MoveNext()
        End While
    End Function

    ''' <summary>Pumps the form's events, as the collection loops do, until the condition holds.</summary>
    Private Sub Pump(ByVal condition As Func(Of Boolean))
        Dim until As DateTime = Now.AddSeconds(20)
        ' Up to 20 seconds; the condition is checked once more after the loop, so a timeout fails
        ' the test here.
        While Not condition() And Now < until
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Assert.True(condition())
    End Sub

    <Fact>
    Public Sub SerialRecordsAreStoredAndShortLinesDropped()
        File.Delete("COM7")
        File.Delete("SWITCH")
        ' socat links two pseudo-terminals, COM7 for the program and SWITCH for the stub, in the
        ' working folder; stale links are deleted first.
        Start("socat", "pty,raw,echo=0,link=COM7 pty,raw,echo=0,link=SWITCH")
        Pump(Function() File.Exists("SWITCH"))
        Settings("7")
        Assert.Equal("RaldaVo COM7,9600,0,8,1", splash.NotifyIcon1.Text)

        ' initSMDR runs on its own thread, stored in the form's field t before it starts; the stub
        ' sends only once IsConnected holds.
        Dim worker As New Thread(Sub() CallSplash("initSMDR"))
        GetType(frmSplash).GetField("t", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(splash, worker)
        worker.Start()
        Pump(Function() IsConnected)
        Start("mono", "PBX.exe serial SWITCH records.txt").WaitForExit()
        ' records.txt yields three stored rows; its short line is dropped, and client.log shows
        ' each received line after a #.
        Pump(Function() RowCount() = 3)

        Dim stored As ADODB.Recordset = Rows()
        Assert.Equal({"12/15/2026 10:30", "101", "01", "5551234", "I"}, {stored("smdrDate").Value, stored("smdrExtension").Value, stored("smdrTrunk").Value, stored("smdrDial").Value, stored("smdrType").Value})
        Assert.Contains("#12/15/2026 11:00 102 01 5559999", File.ReadAllText("client.log"))
        Assert.DoesNotContain("#12345", File.ReadAllText("client.log"))

        ' Stopping clears IsConnected, restores the menu text and lets the worker thread end
        ' within five seconds.
        splash.MenuItem3.PerformClick()
        Assert.False(IsConnected)
        Assert.Equal("Start Data Collection", splash.MenuItem3.Text)
        Assert.True(worker.Join(5000))
    End Sub

    <Fact>
    Public Sub TelnetRecordsAreStoredCleanedAndCollectionReconnectsAfterADrop()
        ' Another program may take the port found free before PBX binds it: PBX then ends, and a new port is tried.
        Dim tries As Integer
        Do
            tcpPort = New CassiniConfiguration.Metabase().FindFreeTcpPort()
            tries += 1
        Loop While Start("mono", "PBX.exe tcp " & tcpPort & " secret records.txt").StandardOutput.ReadLine() Is Nothing And tries < 5
        Settings("/IP")
        Assert.Equal("RaldaVo TCP/IP:127.0.0.1", splash.NotifyIcon1.Text)
        splash.Telnet1.RemoteHost = "127.0.0.1"

        ' Setting Connected opens the session; the stub sends its records then drops the link,
        ' after which Timer2 is on and IsConnected off.
        splash.Telnet1.Connected = True
        Pump(Function() IsConnected)
        Pump(Function() RowCount() = 4)
        Pump(Function() splash.Timer2.Enabled)
        Assert.False(IsConnected)
        Dim stored As ADODB.Recordset = Rows()
        ' In date and extension order, the first two rows both hold the dial 5551234.
        Assert.Equal("5551234", stored("smdrDial").Value)
        stored.MoveNext()
        Assert.Equal("5551234", stored("smdrDial").Value)
        Dim log As String = File.ReadAllText("client.log")
        Assert.Contains(":Connected To:127.0.0.1", log)
        Assert.Contains(":Disconnected:127.0.0.1", log)

        ' Reconnecting stores three more rows; Timer2 is off while connected and on again after
        ' the next drop.
        splash.Telnet1.Connected = True
        Pump(Function() RowCount() = 7)
        Assert.False(splash.Timer2.Enabled)
        Pump(Function() splash.Timer2.Enabled)

        ' A record that comes in two parts is stored whole.
        Dim record As String = "12/16/2026 09:00 103 01 5557777              00:01'00 4000"
        ' The first 29 characters, then the rest with a closing carriage return, reach the DataIn
        ' handler as two events.
        For Each part As String In {Left(record, 29), Mid(record, 30) & vbCr}
            GetType(frmSplash).GetMethod("Telnet1_DataIn", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(splash, {splash.Telnet1, New AxTELNETLib._ITelnetEvents_DataInEvent(part)})
        Next
        Assert.Equal(8, RowCount())
        stored = Rows()
        ' The added record's day is later than the others', so it sorts last and seven moves reach
        ' it.
        For row As Integer = 1 To 7
            stored.MoveNext()
        Next
        Assert.Equal({"103", "5557777", "4000"}, {stored("smdrExtension").Value, stored("smdrDial").Value, stored("smdrCode").Value})

        ' The switch is still unreachable when Timer2 tries again: collection waits for its next try.
        ' PBX has ended before the try, so its port refuses the connection.
        started.ForEach(Sub(process) process.Kill())
        started.ForEach(Sub(process) process.WaitForExit())
        Using dialogs As New Dialogs(splash)
            ' Called directly while the port refuses; it must show no dialog and leave Timer2 on.
            CallSplash("CollectTelnetData")
            Assert.Empty(dialogs.Seen)
        End Using
        Assert.True(splash.Timer2.Enabled)
    End Sub
End Class
