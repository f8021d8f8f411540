' Writes settings to a new focus.ini, saves them, and reads them back through a second
' IniFileReader. It checks case-insensitive section and key names, "" for missing values, and the
' order of sections.
Imports Xunit

Public Class IniFileReaderTests
    <Fact>
    Public Sub SettingsWrittenAndReadBackAcrossCase()
        Dim file As String = IO.Path.Combine(AppFolder.Create(), "focus.ini")
        Dim writer As New SMDRLib.IniFileReader(file)
        Assert.Equal("", writer.GetIniValue("Port", "Port"))
        ' The integer becomes a string through the String parameter. The later "port"/"DATABITS"
        ' call overwrites this same key, so "7" is read back.
        writer.SetIniValue("Port", "Databits", 8)
        writer.SetIniValue("Application", "WebServerPort", "8080")
        writer.SetIniValue("port", "DATABITS", 7)
        writer.XmlDoc.Save(file)

        Dim reader As New SMDRLib.IniFileReader(file)
        Assert.Equal("7", reader.GetIniValue("Port", "DataBits"))
        Assert.Equal("8080", reader.GetIniValue("application", "webserverport"))
        Assert.Equal("", reader.GetIniValue("TCP", "address"))
        ' Only two sections exist, because "port" reused the existing "Port" element.
        Assert.Equal(New String() {"Port", "Application"}, reader.AllSections.Cast(Of String).ToArray())
    End Sub
End Class
