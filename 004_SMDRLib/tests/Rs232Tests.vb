' socat links two pseudo-terminals as COM7 and SWITCH inside the app folder. Because Rs232 opens
' port 7 as "COM7" relative to the working folder, bytes written to SWITCH arrive through the
' port. The test needs socat on the PATH.
Imports System.Diagnostics
Imports System.IO
Imports Xunit

Public Class Rs232Tests
    <Fact>
    Public Sub BytesWrittenAtTheOtherEndAreReadThroughThePort()
        Dim folder As String = AppFolder.Create()
        Dim socat As Process = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=COM7 pty,raw,echo=0,link=SWITCH") With {.WorkingDirectory = folder, .UseShellExecute = False})
        Try
            ' This waits, with no time limit, until socat has created its links.
            While Not File.Exists(Path.Combine(folder, "SWITCH"))
                Threading.Thread.Sleep(50)
            End While
            Dim port As New SMDRLib.Rs232
            port.Port = 7
            port.BaudRate = 9600
            port.Parity = 0
            port.DataBit = 8
            port.StopBit = 1
            port.Open()
            ' Nothing has been written yet, so the read hits the 100 ms timeout and returns -1.
            Assert.Equal(-1, port.Read(1))
            File.WriteAllText(Path.Combine(folder, "SWITCH"), "AB")
            Dim received As String = ""
            While received.Length < 2
                ' This reads one byte at a time; a timeout returns -1 and the loop simply tries
                ' again.
                If port.Read(1) = 1 Then received &= Chr(port.InputStream(0))
            End While
            Assert.Equal("AB", received)
            port.Close()
        Finally
            ' Killing socat in Finally stops it from outliving a failed assertion.
            socat.Kill()
        End Try
    End Sub
End Class
