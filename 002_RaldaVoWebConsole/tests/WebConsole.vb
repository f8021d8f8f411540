' Runs the web console as its own server process for the test classes that share it as a fixture.
' The pages and libraries are copied from src into a fresh app folder's etc folder, calls and two
' departments are stored through SMDRLib first, and the server is started under mono on a free
' port. Browser then holds one cookie session on that port, posting forms back with their hidden
' fields and keeping the last response's address, content type and body for assertions.
' DatabaseHandles reads the server's open files, and Dispose asks the server to stop through its
' standard input.
Imports System.Diagnostics
Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' The web console as the README installs and serves it: the site in the app folder's etc folder,
''' served by the Cassini shell's /run, with a day of calls stored through SMDRLib.
''' </summary>
Public Class WebConsole
    Implements IDisposable

    ''' <summary>
    ''' A field initialiser, so the port is chosen before the constructor body starts the server on
    ''' it, and Browser builds its root from it.
    ''' </summary>
    Public ReadOnly Port As Integer = New CassiniConfiguration.Metabase().FindFreeTcpPort()
    Private ReadOnly server As Process

    Public Sub New()
        Me.New(Nothing)
    End Sub

    ''' <summary>language: the server's LANG, which sets the culture its pages write and read dates in.</summary>
    Protected Sub New(ByVal language As String)
        Dim folder As String = AppFolder.Create()
        Dim site As String = Path.Combine(folder, "etc")
        ' src lies four folders above the folder of the test assembly.
        Dim source As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(WebConsole).Assembly.Location), "../../../../src"))
        Directory.CreateDirectory(Path.Combine(site, "bin"))
        For Each page As String In Directory.GetFiles(source, "*.aspx").Concat(Directory.GetFiles(source, "*.htm"))
            File.Copy(page, Path.Combine(site, Path.GetFileName(page)))
        Next
        For Each library As String In Directory.GetFiles(Path.Combine(source, "bin"), "*.dll")
            File.Copy(library, Path.Combine(site, "bin", Path.GetFileName(library)))
        Next

        Dim calls As New SMDRLib.DataHandler
        calls.getParamBySwitch("", "PANASONIC", "KX-TDA100")
        ' Three calls on one day, the first marked incoming with <I>, and one on the day before,
        ' which the report and summary tests expect to be left out.
        calls.setSMDR("12/15/2026 10:30 101 01 <I>5551234           00:02'30 1234", "PANASONIC")
        calls.setSMDR("12/15/2026 11:00 102 01 5559999              00:01'00 1234", "PANASONIC")
        calls.setSMDR("12/15/2026 12:00 101 02 5558888              00:04'00 1234", "PANASONIC")
        calls.setSMDR("12/14/2026 12:00 101 02 5558888              00:09'00 1234", "PANASONIC")
        ' Both seeded extensions belong to Sales, the department the summary tests group by.
        calls.cnnConnection.Execute("INSERT INTO Department (Department, Extension, Name) VALUES ('Sales', '101', 'Ann')")
        calls.cnnConnection.Execute("INSERT INTO Department (Department, Extension, Name) VALUES ('Sales', '102', 'Bob')")
        calls.cnnConnection.Close()

        ' The shell runs in the test assembly's folder and serves site on Port with Login.aspx as
        ' its start page.
        Dim start As New ProcessStartInfo("mono", "UltiDevCassinWebServer.exe /run """ & site & """ Login.aspx " & Port & " nobrowser")
        start.WorkingDirectory = Path.GetDirectoryName(GetType(WebConsole).Assembly.Location)
        start.UseShellExecute = False
        ' Standard input is redirected because Dispose writes to it.
        start.RedirectStandardInput = True
        start.RedirectStandardOutput = True
        ' Without a language the server inherits the test process's LANG.
        If language IsNot Nothing Then start.EnvironmentVariables("LANG") = language
        server = Process.Start(start)
    End Sub

    ''' <summary>How many files the server holds open on db1.mdb.</summary>
    Public Function DatabaseHandles() As Integer
        ' Each open descriptor of the server shows in /proc as a link naming its target, so
        ' counting db1.mdb in the listing counts handles on that file; this relies on Linux's
        ' /proc.
        Dim list As Process = Process.Start(New ProcessStartInfo("ls", "-l /proc/" & server.Id & "/fd") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Return Regex.Matches(list.StandardOutput.ReadToEnd(), "db1\.mdb").Count
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        server.StandardInput.WriteLine()
        ' Waits at most 20 seconds for the server to exit.
        server.WaitForExit(20000)
    End Sub
End Class

''' <summary>The web console on a server whose culture writes dates day first.</summary>
Public Class DayFirstWebConsole
    Inherits WebConsole

    Public Sub New()
        MyBase.New("en_GB.UTF-8")
    End Sub
End Class

''' <summary>A browser session: keeps the cookies, follows redirects and posts a page's forms back.</summary>
Public Class Browser
    Private ReadOnly cookies As New CookieContainer
    Private ReadOnly root As String
    Public Address As Uri
    Public ContentType As String
    Public Page As String

    Public Sub New(ByVal console As WebConsole)
        root = "http://localhost:" & console.Port & "/"
    End Sub

    Public Function [Get](ByVal path As String) As String
        Return Send(path, Nothing)
    End Function

    ''' <summary>Posts the current page's form back with its hidden fields and the given ones (which win).</summary>
    Public Function Post(ByVal path As String, ByVal ParamArray fields() As String) As String
        Dim values As New Dictionary(Of String, String)
        ' Only fields whose names start with __ and whose attributes run name, id, value in that
        ' order are picked up; their values are HTML-decoded before being sent again.
        For Each hidden As Match In Regex.Matches(Page, "name=""(__\w+)"" id=""__\w+"" value=""([^""]*)""")
            values(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        ' fields must come as name, value pairs; a pair whose name matches a hidden field or an
        ' earlier pair replaces that value.
        For i As Integer = 0 To fields.Length - 1 Step 2
            values(fields(i)) = fields(i + 1)
        Next
        ' Values are percent-escaped, so a password such as ab#c#d goes as ab%23c%23d; names are
        ' sent as they are.
        Dim body As String = String.Join("&", values.Select(Function(field) field.Key & "=" & Uri.EscapeDataString(field.Value)))
        Return Send(path, body)
    End Function

    Private Function Send(ByVal path As String, ByVal body As String) As String
        ' A failure with no response is retried every 200 ms, about 20 seconds in all, which
        ' covers a server still starting; on the last try the filter no longer matches and the
        ' exception escapes.
        For attempt As Integer = 1 To 100
            Try
                Dim request As HttpWebRequest = WebRequest.Create(root & path)
                request.CookieContainer = cookies
                If body IsNot Nothing Then
                    request.Method = "POST"
                    request.ContentType = "application/x-www-form-urlencoded"
                    Using writer As New StreamWriter(request.GetRequestStream())
                        writer.Write(body)
                    End Using
                End If
                Return Read(request.GetResponse())
            Catch ex As WebException When ex.Response IsNot Nothing
                Return Read(ex.Response)
            Catch ex As WebException When attempt < 100
                Threading.Thread.Sleep(200)
            End Try
        Next
        Return Nothing
    End Function

    Private Function Read(ByVal response As WebResponse) As String
        Using response
            ' ResponseUri is the address after any redirect the request followed, which the login
            ' tests check.
            Address = response.ResponseUri
            ContentType = response.ContentType
            Page = New StreamReader(response.GetResponseStream()).ReadToEnd()
            Return Page
        End Using
    End Function

    Public Function LogIn(ByVal user As String, ByVal password As String) As Browser
        ' The login page is loaded first so Post has its hidden fields; returning Me lets a test
        ' chain the login onto New Browser.
        [Get]("Login.aspx")
        Post("Login.aspx", "txtUser", user, "txtPassword", password, "Button1", "Login")
        Return Me
    End Function

    ''' <summary>The page's text without its markup, with its spaces folded.</summary>
    Public Function Text() As String
        ' Tags become spaces before whitespace folds, so "<td>101</td><td>01</td>" reads " 101 01
        ' "; entities such as &nbsp stay as written.
        Return Regex.Replace(Regex.Replace(Page, "<[^>]+>", " "), "\s+", " ")
    End Function
End Class
