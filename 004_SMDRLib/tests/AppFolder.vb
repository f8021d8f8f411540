Imports System.IO

''' <summary>
''' A fresh app folder for a test, as the README's install step makes it: the switch definitions,
''' db1.mdb from its schema, AppStartPath in HKLM\Software\Focus (MONO_REGISTRY_PATH keeps that
''' away from the machine's registry), and the folder as the working folder.
''' </summary>
Public Module AppFolder
    Public Function Create() As String
        Dim data As String = Path.GetDirectoryName(GetType(AppFolder).Assembly.Location)
        Dim folder As String = Path.Combine(Path.GetTempPath(), "raldavo-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        File.Copy(Path.Combine(data, "PANASONIC.inf"), Path.Combine(folder, "PANASONIC.inf"))
        File.WriteAllBytes(Path.Combine(folder, "db1.mdb"), New Byte() {})
        Dim db As New ADODB.Connection
        db.Open("Data Source=" & folder & "\db1.mdb")
        db.Execute(File.ReadAllText(Path.Combine(data, "db1.sql")))
        db.Close()
        Using focus As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software\Focus")
            focus.SetValue("AppStartPath", folder)
        End Using
        Environment.CurrentDirectory = folder
        Return folder
    End Function
End Module
