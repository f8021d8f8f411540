/*
 * End-to-end tests that launch the server executable under mono and check /run, /register,
 * /unregister and /debug, both over HTTP and by reading the metabase XML. Each test sets
 * CASSINI_METABASE to a Metabase.xml in its own temporary folder, and the child processes inherit
 * it, so they read and write that file instead of the default path. Echo.aspx shows the request
 * method and the posted text box value in brackets.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Text.RegularExpressions;
using System.Threading;
using System.Xml;
using CassiniConfiguration;
using CassiniServices;
using Xunit;

/// <summary>
/// Runs the shell EXE with each command, as RaldaVo does, with a metabase of the test's own.
/// </summary>
public class CassiniTests : IDisposable
{
    readonly string folder = Path.Combine(Path.GetTempPath(), "cassini-" + Guid.NewGuid().ToString("N"));
    readonly string metabase;
    readonly WebClient web = new WebClient();

    public CassiniTests()
    {
        Directory.CreateDirectory(Path.Combine(folder, "site"));
        File.WriteAllText(Path.Combine(folder, "site", "Echo.aspx"),
            "<%@ Page Language=\"C#\" %><html><body><form runat=\"server\"><asp:TextBox id=\"Box\" runat=\"server\" />[<%= Request.HttpMethod %> <%= Box.Text %>]</form></body></html>");
        metabase = Path.Combine(folder, "Metabase.xml");
        // This must happen before any Start call, since a child process gets the environment as it
        // stands at launch.
        Environment.SetEnvironmentVariable("CASSINI_METABASE", metabase);
    }

    public void Dispose()
    {
        Environment.SetEnvironmentVariable("CASSINI_METABASE", null);
    }

    static Process Start(params string[] args)
    {
        // Arguments are joined with single spaces, so a path containing spaces must arrive already
        // quoted, as the register test does. The executable must sit beside the test assembly.
        ProcessStartInfo start = new ProcessStartInfo("mono", "UltiDevCassinWebServer.exe " + string.Join(" ", args));
        start.WorkingDirectory = Path.GetDirectoryName(typeof(CassiniTests).Assembly.Location);
        start.UseShellExecute = false;
        start.RedirectStandardInput = true;
        start.RedirectStandardOutput = true;
        return Process.Start(start);
    }

    static string Run(out int exitCode, params string[] args)
    {
        using (Process process = Start(args)) {
            // Closing input gives the command end of stream at once. Reading all output before
            // WaitForExit keeps a full pipe from stalling the child.
            process.StandardInput.Close();
            string output = process.StandardOutput.ReadToEnd();
            process.WaitForExit();
            exitCode = process.ExitCode;
            return output;
        }
    }

    string Get(string url)
    {
        // Tries up to 101 times, 200 ms apart (about 20 seconds), because the server process may
        // not be listening yet; the last failure is rethrown.
        for (int attempt = 0; ; attempt++) {
            try {
                return web.DownloadString(url);
            }
            catch (WebException) {
                if (attempt == 100) throw;
                Thread.Sleep(200);
            }
        }
    }

    static string Hidden(string page, string name)
    {
        // Finds the field's id attribute followed directly by its value attribute and takes the
        // text up to the next quote. It returns name=value form-encoded with a trailing &. If the
        // id is absent, indexing [1] throws.
        string value = page.Split(new[] { "id=\"" + name + "\" value=\"" }, StringSplitOptions.None)[1].Split('"')[0];
        return name + "=" + Uri.EscapeDataString(value) + "&";
    }

    XmlElement[] Registered()
    {
        XmlDocument doc = new XmlDocument();
        doc.Load(metabase);
        XmlNodeList apps = doc.SelectNodes("/Metabase/Application");
        XmlElement[] result = new XmlElement[apps.Count];
        for (int i = 0; i < apps.Count; i++) result[i] = (XmlElement)apps[i];
        return result;
    }

    [Fact]
    public void RunServesTheFolderWithPostBack()
    {
        int port = new Metabase().FindFreeTcpPort();
        using (Process server = Start("/run", Path.Combine(folder, "site"), "Echo.aspx", port.ToString(), "nobrowser")) {
            string page = Get("http://localhost:" + port + "/");
            Assert.Contains("[GET ]", page);
            web.Headers[HttpRequestHeader.ContentType] = "application/x-www-form-urlencoded";
            // Posts back the view state and event validation fields taken from the GET page, plus
            // Box=hello, which Echo.aspx should echo as [POST hello].
            string posted = web.UploadString("http://127.0.0.1:" + port + "/Echo.aspx", Hidden(page, "__VIEWSTATE") + Hidden(page, "__EVENTVALIDATION") + "Box=hello");
            Assert.Contains("[POST hello]", posted);
            server.StandardInput.WriteLine();
            Assert.True(server.WaitForExit(20000));
        }
    }

    [Fact]
    public void RegisterThenUnregisterChangeTheMetabase()
    {
        int exitCode;
        // Port 0 asks the command to pick a free port, so the stored Port must not be 0;
        // /DontKeepRunning must be stored as KeepRunning False.
        string output = Run(out exitCode, "/register", "\"" + Path.Combine(folder, "site") + "\"", "04C33BCD-6445-4D57-B7F7-862B930E2983", "Echo.aspx", "0", "/DontKeepRunning");
        Assert.Equal(0, exitCode);
        Assert.Contains("registered with ID 04C33BCD-6445-4D57-B7F7-862B930E2983", output);
        XmlElement app = Assert.Single(Registered());
        Assert.Equal(Path.Combine(folder, "site"), app.GetAttribute("PhysicalPath"));
        Assert.Equal("Echo.aspx", app.GetAttribute("DefaultDocument"));
        Assert.Equal("False", app.GetAttribute("KeepRunning"));
        Assert.NotEqual("0", app.GetAttribute("Port"));

        output = Run(out exitCode, "/unregister", "04C33BCD-6445-4D57-B7F7-862B930E2983");
        Assert.Equal(0, exitCode);
        Assert.Contains("\"site\" has been unregistered", output);
        Assert.Empty(Registered());
    }

    [Fact]
    public void RegisterAndUnregisterRefuseWhatIsNotThere()
    {
        int exitCode;
        // Each refusal must exit with 1 and, as the File.Exists check below shows, must write no
        // metabase.
        Assert.Contains("does not exist", Run(out exitCode, "/register", Path.Combine(folder, "missing")));
        Assert.Equal(1, exitCode);
        Assert.Contains("Missing.aspx\" does not exist", Run(out exitCode, "/register", Path.Combine(folder, "site"), Guid.NewGuid().ToString(), "Missing.aspx"));
        Assert.Equal(1, exitCode);
        Assert.False(File.Exists(metabase));
        Assert.Contains("is not registered", Run(out exitCode, "/unregister", Guid.NewGuid().ToString()));
        Assert.Equal(1, exitCode);
    }

    int Register(string app, string id)
    {
        Directory.CreateDirectory(Path.Combine(folder, app));
        File.WriteAllText(Path.Combine(folder, app, "Page.aspx"), "<%@ Page Language=\"C#\" %>" + app);
        int exitCode;
        // The port is read from the "at port N" text of the command's output. Page.aspx holds only
        // the app's name after its directive, so a GET of the root returns exactly that name.
        return int.Parse(Regex.Match(Run(out exitCode, "/register", Path.Combine(folder, app), id, "Page.aspx", "0"), @"at port (\d+)").Groups[1].Value);
    }

    [Fact]
    public void DebugServesExactlyTheRegisteredAppsWhileTheMetabaseChanges()
    {
        string removed = Guid.NewGuid().ToString();
        int[] ports = { Register("first", removed), Register("second", Guid.NewGuid().ToString()) };
        // The service must track metabase changes while it runs: the app registered meanwhile
        // becomes reachable, and the unregistered app's port refuses connections.
        using (Process service = Start("/debug")) {
            try {
                Assert.Equal("first", Get("http://localhost:" + ports[0] + "/"));
                Assert.Equal("second", Get("http://localhost:" + ports[1] + "/"));
                int exitCode;
                Run(out exitCode, "/unregister", removed);
                int third = Register("third", Guid.NewGuid().ToString());
                Assert.Equal("third", Get("http://localhost:" + third + "/"));
                Assert.Equal("second", Get("http://localhost:" + ports[1] + "/"));
                // Calls DownloadString directly because Get would retry the refused connection for
                // about 20 seconds.
                Assert.Equal(WebExceptionStatus.ConnectFailure, Assert.Throws<WebException>(() => web.DownloadString("http://localhost:" + ports[0] + "/")).Status);
            }
            finally {
                // Stops the service in the finally block so a failed assertion does not leave it
                // running and holding its ports.
                service.StandardInput.WriteLine();
                service.WaitForExit(20000);
            }
        }
    }

    [Fact]
    public void UsageWithoutACommand()
    {
        int exitCode;
        Assert.Contains("/register <PhysicalAppFolder> [<AppGUID>]", Run(out exitCode, "/?"));
        Assert.Contains("/unregister <AppGUID>", Run(out exitCode));
    }

    [Fact]
    public void FrameworkVersionRules()
    {
        Assert.True(CassiniServiceManager.IsFrameworkSupportedByCurrentEnvironment(Environment.Version.ToString(2)));
        Assert.True(CassiniServiceManager.IsFrameworkSupportedByCurrentEnvironment("2.0"));
        Assert.False(CassiniServiceManager.IsFrameworkSupportedByCurrentEnvironment("99.0"));
    }
}
