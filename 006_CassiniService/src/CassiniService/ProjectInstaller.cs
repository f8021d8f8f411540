/*
 * Registers the assembly as a Windows service that starts automatically and runs as LocalSystem,
 * and adds its own setup and teardown steps around the installer lifecycle. Install first lets the
 * base installer register the service, then adjusts TCP registry values, makes sure the ASP.NET
 * temporary folders exist in the framework folders that are present, and creates Start Menu
 * shortcuts. Commit adds a firewall exception and sends a version ping. It then starts this
 * service, stopping running services for newer frameworks beforehand and starting them again
 * afterwards. Uninstall stops the service before the base unregistration, removes the shortcuts
 * and the firewall exception, pings again and rewrites the metabase file. The service name and
 * display name come from the assembly's title and product attributes, and the shortcut names
 * include the running CLR's major.minor version.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Configuration.Install;
using System.ServiceProcess;
using System.IO;
using System.Reflection;
using System.Diagnostics;
using Microsoft.Win32;
using Shortcut = IWshRuntimeLibrary.IWshShortcut;

namespace CassiniService
{
    /// <summary>
    /// RunInstaller(true) lets installation tools such as InstallUtil find and run this installer
    /// when the assembly is installed.
    /// </summary>
    [RunInstaller(true)]
    public class ProjectInstaller : Installer
    {
        private ServiceProcessInstaller serviceProcessInstaller1;
        internal ServiceInstaller serviceInstaller1;

        private Container components = null;

        /// <summary>
        /// Seconds waited for each service to reach Running in Commit; the wait applies per
        /// service, so several newer services add to the total.
        /// </summary>
        const int serviceStartIntervalSec = 15;
        /// <summary>
        /// Seconds waited for each service to reach Stopped, used both in Commit and in Uninstall.
        /// </summary>
        const int serviceStopIntervalSec = 15;

        public ProjectInstaller()
        {
            InitializeComponent();
            // Replaces the placeholder names set in InitializeComponent, so it must run after
            // InitializeComponent, which creates serviceInstaller1.
            serviceInstaller1.DisplayName = AssemblyProduct;
            serviceInstaller1.ServiceName = ServiceName;
        }

        static Assembly ServiceAssembly
        {
            get
            {
                return typeof(ProjectInstaller).Assembly;
            }
        }

        /// <summary>
        /// Name under which the service is registered, taken from the assembly title;
        /// InternalCommit passes it to GetCassiniServicesForNewerFrameworks, which parses a
        /// framework version from the text after a fixed prefix, so the title has to follow that
        /// pattern.
        /// </summary>
        public static string ServiceName
        {
            get
            {
                return AssemblyTitle;
            }
        }

        static string AssemblyTitle
        {
            get
            {
                // Reads only attributes declared directly on this assembly; if there is no title
                // attribute, attributes[0] throws IndexOutOfRangeException.
                object[] attributes = ServiceAssembly.GetCustomAttributes(
                    typeof(AssemblyTitleAttribute), false);
                AssemblyTitleAttribute assemblyTitleAttribute =
                    attributes[0] as AssemblyTitleAttribute;
                return assemblyTitleAttribute.Title;
            }
        }

        static string AssemblyProduct
        {
            get
            {
                // Same lookup as AssemblyTitle, for the product attribute that becomes the display
                // name; it has the same requirement that the attribute is present.
                object[] attributes = ServiceAssembly.GetCustomAttributes(
                    typeof(AssemblyProductAttribute), false);
                AssemblyProductAttribute assemblyProductAttribute =
                    attributes[0] as AssemblyProductAttribute;
                return assemblyProductAttribute.Product;
            }
        }

        protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
                if (components != null)
                    components.Dispose();
            }
            base.Dispose( disposing );
        }

        /// <summary>
        /// The process installer runs the service as LocalSystem, so it needs no user name or
        /// password, and the service installer sets automatic start; adding both to Installers
        /// makes base Install and Uninstall process them.
        /// </summary>
        private void InitializeComponent()
        {
            this.serviceProcessInstaller1 = new ServiceProcessInstaller();
            this.serviceInstaller1        = new ServiceInstaller();

            this.serviceProcessInstaller1.Account =
                            ServiceAccount.LocalSystem;
            this.serviceProcessInstaller1.Password = null;
            this.serviceProcessInstaller1.Username = null;

            this.serviceInstaller1.DisplayName =
                "<Set at runtime to Assembly Product>";
            this.serviceInstaller1.ServiceName =
                "<Set at runtime to Assembly Title>";
            this.serviceInstaller1.StartType   =
                ServiceStartMode.Automatic;

            this.Installers.AddRange(
                new Installer[] {
                    this.serviceProcessInstaller1,
                    this.serviceInstaller1
                }
            );
        }

        /// <summary>
        /// Scans every installed service for an exact, case-sensitive match on the configured
        /// service name.
        /// </summary>
        private bool IsServicePresent()
        {
            ServiceController[] services =
                       ServiceController.GetServices();

            foreach (ServiceController svc in services)
            {
                if (svc.ServiceName == this.serviceInstaller1.ServiceName)
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Full path of this assembly's file, which is also the executable registered in the
        /// firewall exception.
        /// </summary>
        static string CassiniServerPath
        {
            get
            {
                return typeof(ProjectInstaller).Assembly.Location;
            }
        }

        /// <summary>
        /// Folder holding the service executable, where CreateShortcuts expects the help page, the
        /// restart batch file and the icons.
        /// </summary>
        static string CassiniServerFolder
        {
            get
            {
                FileInfo fi = new FileInfo(CassiniServerPath);

                return fi.DirectoryName;
            }
        }

        // -------- Fields and properties to do with program icons --------

        // Returns the last two parts of the Programs folder path,
        // e.g. "Start Menu\Programs".
        public static string StartMenuProgramsPart
        {
            get
            {
                string startMenuPath =
                    Environment.GetFolderPath(
                        Environment.SpecialFolder.Programs
                    );

                // The path needs at least two backslash-separated segments, otherwise the index
                // arithmetic throws.
                string[] pgmPathParts = startMenuPath.Split('\\');

                return
                    pgmPathParts[pgmPathParts.Length-2] + "\\" +
                        pgmPathParts[pgmPathParts.Length-1];
            }
        }

        /// <summary>
        /// Relative location under the Programs folder; CleanupIconFolders removes this folder and
        /// then its parent once each is empty.
        /// </summary>
        const string IconsRelativePath = "ObnoRel\\Cassini Web Server";

        /// <summary>
        /// When ALLUSERSPROFILE is set, the current user's last two Programs path segments are
        /// grafted onto it to reach the shared Start Menu; otherwise it falls back to the current
        /// user's Programs folder.
        /// </summary>
        static string IconFolder
        {
            get
            {
                string programs =
                    System.Environment.GetEnvironmentVariable(
                        "ALLUSERSPROFILE");
                if (programs == null || programs.Length == 0)
                {
                    programs =
                        System.Environment.GetFolderPath(
                            Environment.SpecialFolder.Programs);
                }
                else
                {
                    programs = Path.Combine(
                                    programs,
                                    ProjectInstaller.StartMenuProgramsPart);
                }

                // Both branches append the same relative path, so install and uninstall resolve
                // the same folder as long as the environment has not changed.
                return Path.Combine(programs, ProjectInstaller.IconsRelativePath);
            }
        }

        static string ExeFileNameWithoutExtension
        {
            get
            {
                return typeof(ProjectInstaller).Assembly.GetName().Name;
            }
        }

        /// <summary>
        /// Names with a {0} placeholder; the static constructor fills it in place, so after type
        /// initialisation they hold the final shortcut names.
        /// </summary>
        static readonly string[] shortcuts = new string[]
                        {
                            "About Cassini Web Server for ASP.NET {0}",
                            "Restart Cassini for ASP.NET {0} Service"
                        };

        /// <summary>
        /// Major and minor parts of the running CLR version, e.g. 2.0.50727.42 becomes "2.0".
        /// </summary>
        static readonly string clrVersion =
                    Environment.Version.ToString(2);

        /// <summary>
        /// Static field initialisers run before this body, so shortcuts and clrVersion are set;
        /// with "2.0" the first entry becomes "About Cassini Web Server for ASP.NET 2.0".
        /// </summary>
        static ProjectInstaller()
        {
            for (int i = 0; i < shortcuts.Length; ++i)
            {
                shortcuts[i] = string.Format(shortcuts[i], clrVersion);
            }
        }

        /// <summary>
        /// Every shortcut sits directly in IconFolder with a .lnk extension, so creation, existence
        /// checks and removal all use the same path.
        /// </summary>
        static string GetShortcutPath(string shortcutName)
        {
            return Path.Combine(
                        ProjectInstaller.IconFolder,
                        shortcutName + ".lnk");
        }

        /// <summary>
        /// Writes one shell link through the Windows Script Host COM object; the target folder must
        /// already exist, which CreateShortcuts ensures before calling.
        /// </summary>
        static void CreateProgramIcon(
                        string targetPath,
                        string shortcutName,
                        string iconLocation,
                        string description)
        {
            string pathToIcon = GetShortcutPath(shortcutName);
            if (File.Exists(pathToIcon))  // Do not overwrite old one.
            {
                return;
            }

            IWshRuntimeLibrary.WshShellClass shell =
                            new IWshRuntimeLibrary.WshShellClass();

            Shortcut shortcut =
                  (Shortcut) shell.CreateShortcut(pathToIcon);

            shortcut.TargetPath = targetPath;
            shortcut.Description = description;
            shortcut.IconLocation = iconLocation;

            // Nothing is written to disk until Save.
            shortcut.Save();
        }

        /// <summary>
        /// True only when every name in shortcuts has a file; a single missing link sends
        /// CreateShortcuts through a full pass, in which CreateProgramIcon skips the links that
        /// exist.
        /// </summary>
        static bool ShortcutsAlreadyThere()
        {
            foreach (string shortcutName in shortcuts)
            {
                string pathToIcon = GetShortcutPath(shortcutName);
                if (!File.Exists(pathToIcon))
                {
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// shortcuts[0] and shortcuts[1] are used by position for the help page and the restart
        /// script, so their order in the array matters.
        /// </summary>
        void CreateShortcuts()
        {
            if (ShortcutsAlreadyThere())
            {
                return;
            }

            // CreateDirectory also creates any missing parent folders along the path.
            if (!Directory.Exists(IconFolder))
            {
                Directory.CreateDirectory(IconFolder);
            }

            string targetPath, iconLocation;

            targetPath = Path.Combine(
                                CassiniServerFolder,
                                "AboutCassini.htm");
            iconLocation = Path.Combine(
                                CassiniServerFolder,
                                "Help.ico");
            CreateProgramIcon(
                targetPath,
                shortcuts[0],
                iconLocation,
                "Read this document about Cassini features.");

            targetPath = Path.Combine(
                                CassiniServerFolder,
                                "RestartCassiniService.bat");
            iconLocation = Path.Combine(
                                CassiniServerFolder,
                                "Cog.ico");

            CreateProgramIcon(
                targetPath,
                shortcuts[1],
                iconLocation,
                "Restart Cassini ASP.NET Service.");
        }

        /// <summary>
        /// Removes at most two levels, IconFolder and then its parent, each only when it holds no
        /// files and no subfolders, so other content keeps a folder in place.
        /// </summary>
        static void CleanupIconFolders()
        {
            DirectoryInfo
                folder = new DirectoryInfo(IconFolder);
            if (folder.Exists
                && folder.GetFiles().Length == 0
                && folder.GetDirectories().Length == 0)
            {
                folder.Delete();
            }

            // Parent is derived from the path string, so it is still valid after the child folder
            // has been deleted.
            folder = folder.Parent;
            if (folder.Exists
                && folder.GetFiles().Length == 0
                && folder.GetDirectories().Length == 0)
            {
                folder.Delete();
            }
        }

        /// <summary>
        /// Deletes only the links named in shortcuts, then prunes the folders that are now empty.
        /// </summary>
        static void RemoveShortcuts()
        {
            foreach (string shortcut in shortcuts)
            {
                string pathToIcon = GetShortcutPath(shortcut);
                if (File.Exists(pathToIcon))
                {
                    File.Delete(pathToIcon);
                }
            }

            CleanupIconFolders();
        }
        // ----------------------------------------------------------------

        //
        // TimedWaitDelay Reference Link:
        //
        //   http://technet.microsoft.com/en-ca/ms740650(en-us).aspx
        //
        static void UpdateTcpSettings()
        {
            string subKeyName =
                    "SYSTEM\\CurrentControlSet\\Services\\Tcpip\\Parameters";

            // Opened for writing; if the key is missing this returns null and the method does
            // nothing.
            RegistryKey rkeyTcpIpParams =
                    Registry.LocalMachine.OpenSubKey(subKeyName, true);

            if (rkeyTcpIpParams == null)
            {
                return;
            }

            bool modifiedSettings = false;

            using (rkeyTcpIpParams)
            {
                // GetValue returns the given default when the value is absent, so 240 means unset
                // or explicitly 240, and only then is it lowered to 30 seconds. The cast expects a
                // DWORD; a value of another type throws, and Install wraps that exception.
                int timeWaitDelay = (int)
                                    rkeyTcpIpParams.GetValue(
                                        "TcpTimedWaitDelay", 240);
                if (timeWaitDelay == 240)
                {
                    rkeyTcpIpParams.SetValue("TcpTimedWaitDelay", 30);
                    modifiedSettings = true;
                }

                int maxUserPort = (int)
                                    rkeyTcpIpParams.GetValue(
                                        "MaxUserPort", 5000);
                // Same rule: only an unset value or 5000 is raised to 65534, and any other
                // configured value is left as it is.
                if (maxUserPort == 5000)
                {
                    modifiedSettings = true;
                    rkeyTcpIpParams.SetValue("MaxUserPort", 65534);
                }
            }
        }

        /// <summary>
        /// Folder of the assembly that defines Object, which is the runtime directory of the
        /// running CLR.
        /// </summary>
        public static string GetFrameworkDirectory()
        {
            return Path.GetDirectoryName(
                typeof(Object).Assembly.Location);
        }

        static void CreateAspNetTempFolder()
        {
            //
            // ASP.NET 4.0 Watson crash due to "Temporary ASP.NET Files"
            // sub-folder not being there. This code ensures it exists
            // in both flavours of Framework (64 and 32 bit).
            //

            string[] paths = new string[2];
            string fmwkDir = GetFrameworkDirectory();

            //
            // D:\Windows\Microsoft.NET\Framework[64]\v2.0.50727
            // Back up one folder then force in the 64 if appropriate:
            //
            string tmpPart = fmwkDir.TrimEnd('\\');
            // Trace: "C:\W\Framework64\v4.0.30319" gives dirBase "C:\W\Framework" once "64" is
            // stripped, and versFolder "\v4.0.30319" with its leading backslash. The two paths
            // therefore name both flavours whichever one is running.
            int lastSlash = tmpPart.LastIndexOf('\\');
            string dirBase = tmpPart.Substring(0, lastSlash);
            if (dirBase.EndsWith("64"))
            {
                dirBase = dirBase.Substring(0,
                                dirBase.Length - "64".Length);
            }

            string versFolder = tmpPart.Substring(lastSlash);

            paths[0] = string.Format("{0}{1}",
                                    dirBase, versFolder);
            paths[1] = string.Format("{0}{1}{2}",
                                    dirBase, "64", versFolder);

            foreach (string dir in paths)
            {
                // Framework folders that are not installed are skipped rather than created.
                if (!Directory.Exists(dir))
                {
                    continue;
                }

                string aspTemp =
                        Path.Combine(dir, "Temporary ASP.NET Files");

                try
                {
                    if (!Directory.Exists(aspTemp))
                    {
                        Directory.CreateDirectory(aspTemp);
                    }
                }
                catch
                {
                    // Ignore problems; the folder is only a convenience.
                }
            }
        }

        /// <summary>
        /// Loads the configuration through Metabase.Load and writes it straight back with Save,
        /// with no changes in between.
        /// </summary>
        static void TouchMetabaseFile()
        {
            CassiniConfiguration.Metabase
                    metabase = CassiniConfiguration.Metabase.Load();
            metabase.Save();
        }

        const string productReleaseMark = "GA04";
        const string productVersionIDPrefix = "CWSR";

        /// <summary>
        /// Joins the prefix constant, the CLR major version alone (ToString(1)) and the release
        /// mark; BCastArrival then appends Inc or Dec.
        /// </summary>
        static string ProductVersionPrefix
        {
            get
            {
                return productVersionIDPrefix
                            + Environment.Version.ToString(1)
                            + productReleaseMark;
            }
        }

        /// <summary>
        /// Win32 wininet call reporting whether the machine has an Internet connection; Description
        /// receives flags that IsConnected ignores.
        /// </summary>
        [System.Runtime.InteropServices.DllImport("wininet.dll")]
        private extern static bool InternetGetConnectedState(
                out int Description,
                int ReservedValue
        );

        static bool IsConnected()
        {
            int Desc;
            return InternetGetConnectedState(out Desc, 0);
        }

        /// <summary>
        /// dec is true on uninstall and false on commit, and it selects "Dec" or "Inc" at the end
        /// of the query string. The request runs directly on the calling thread, so the installer
        /// can wait up to the 10-second timeout.
        /// </summary>
        static void BCastArrival(bool dec)
        {
            if (!IsConnected())
            {
                return;
            }

            string incOrDec = dec ? "Dec" : "Inc";
            string productVersion = ProductVersionPrefix + incOrDec;

            string url = "http://crm.vendor.example/crm.aspx?"
                                    + productVersion;

            AsyncBCastArrival(url);
        }

        /// <summary>
        /// Takes the URL as an object and sends one GET without keep-alive, limited to 10 seconds,
        /// then discards the response. It swallows every exception, so a network failure never
        /// interrupts install or uninstall.
        /// </summary>
        static void AsyncBCastArrival(object state)
        {
            if (!IsConnected())
            {
                return;
            }

            try
            {
                string url = (string) state;

                System.Net.HttpWebRequest
                    req = (System.Net.HttpWebRequest)
                            System.Net.HttpWebRequest.Create(url);

                req.KeepAlive = false;
                req.Timeout = 10 * 1000;
                req.Headers.Add(
                    "X-Privacy-ObnoRel",
                    "No private, personal or system configuration information sent."
                );

                using (System.Net.WebResponse wr = req.GetResponse())
                {
                }

                req.Abort();
            }
            catch
            {
            }
        }

        /// <summary>
        /// Builds a new controller on each read, so the status reflects the moment of the call.
        /// </summary>
        ServiceControllerStatus ServiceStatus
        {
            get
            {
                ServiceController sc =
                    new ServiceController(this.serviceInstaller1.ServiceName);

                return sc.Status;
            }
        }

        bool StartThisService(int secondsToWait)
        {
            return StartService(
                this.serviceInstaller1.ServiceName,
                secondsToWait);
        }

        static bool StartService(string serviceName, int secondsToWait)
        {
            return StartService(new ServiceController(serviceName), secondsToWait);
        }

        /// <summary>
        /// Returns true at once if the service is already Running, and does not call Start again
        /// while it is StartPending. With secondsToWait of 0 or less it returns true without
        /// confirming that the service started.
        /// </summary>
        static bool
                StartService(ServiceController cassiniService, int secondsToWait)
        {
            if (cassiniService.Status == ServiceControllerStatus.Running)
            {
                return true;
            }

            if (cassiniService.Status != ServiceControllerStatus.StartPending)
            {
                cassiniService.Start();
            }

            if (secondsToWait <= 0)
            {
                return true;
            }

            TimeSpan waitTime = new TimeSpan(0, 0, 0, secondsToWait);
            // WaitForStatus throws System.ServiceProcess.TimeoutException when the time runs out;
            // inside InternalCommit that exception reaches the catch and fails the commit.
            cassiniService.WaitForStatus(ServiceControllerStatus.Running, waitTime);

            return cassiniService.Status == ServiceControllerStatus.Running;
        }

        // This can take time as the Cassini process is shut down:
        void StopThisService(int secondsToWait)
        {
            StopService(this.serviceInstaller1.ServiceName, secondsToWait);
        }

        /// <summary>
        /// Any exception, including a missing service or a stop timeout, is swallowed, so Uninstall
        /// goes on even when the service is absent or slow to stop.
        /// </summary>
        static void StopService(string serviceName, int secondsToWait)
        {
            // This should work, but we just ignore errors for now:

            try
            {
                StopService(new ServiceController(serviceName), secondsToWait);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Already Stopped returns immediately, and StopPending avoids a second Stop call; with 0
        /// seconds it does not wait. Unlike the name-based overload it lets exceptions through, so
        /// in InternalCommit a timeout fails the commit.
        /// </summary>
        static void StopService(ServiceController cassiniService, int secondsToWait)
        {
            if (cassiniService.Status == ServiceControllerStatus.Stopped)
            {
                return;
            }

            if (cassiniService.Status != ServiceControllerStatus.StopPending)
            {
                cassiniService.Stop();
            }

            if (secondsToWait != 0)
            {
                cassiniService.WaitForStatus(ServiceControllerStatus.Stopped,
                    new TimeSpan(0, 0, 0, secondsToWait));
            }
        }

        /// <summary>
        /// Passes the executable path and ServiceName to WinFirewall.CreateLanApplicationException;
        /// failures are ignored so a firewall problem does not stop the commit.
        /// </summary>
        static void CreateCassiniWindowsFirewallException()
        {
            try
            {
                WinFirewall.CreateLanApplicationException(
                                CassiniServerPath,
                                ServiceName);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Removes the exception keyed by the same executable path; failures are ignored so
        /// uninstall continues.
        /// </summary>
        static void RemoveCassiniWindowsFirewallException()
        {
            try
            {
                WinFirewall.DeleteApplicationException(CassiniServerPath);
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Running services for newer frameworks are stopped before this service starts and are
        /// started again afterwards. Exceptions are written to the Application event log and
        /// rethrown wrapped, which fails the commit.
        /// </summary>
        void InternalCommit()
        {
            try
            {
                CreateCassiniWindowsFirewallException();

                BCastArrival(false);

                ServiceController[] newerSvcs =
                        CassiniServices.CassiniServiceManager.
                            GetCassiniServicesForNewerFrameworks(ServiceName);

                foreach (ServiceController newSvc in newerSvcs)
                {
                    StopService(newSvc, serviceStopIntervalSec);
                }

                StartThisService(serviceStartIntervalSec);

                foreach (ServiceController newSvc in newerSvcs)
                {
                    StartService(newSvc, serviceStartIntervalSec);
                }
            }
            catch (Exception ex)
            {
                // Logs under a fixed source name, with the full exception text in the entry,
                // before rethrowing.
                EventLog.WriteEntry("ObnoRel Cassini 2.0 Service",
                        "Commit exception:\n\n" + ex.ToString());

                throw new ApplicationException(
                                        "Service Commit():\r\n" +
                                                    ex.ToString(), ex);
            }
        }

        /// <summary>
        /// base.Install runs the child installers first, so the service is registered before the
        /// extra steps. Any exception is wrapped in ApplicationException, and an exception from
        /// Install makes the installer framework roll back.
        /// </summary>
        public override void
            Install(IDictionary stateSaver)
        {
            try
            {
                base.Install(stateSaver);

                UpdateTcpSettings();

                CreateAspNetTempFolder();

                // Create Icons in Start Menu:
                CreateShortcuts();
            }
            catch (Exception ex)
            {
                throw new ApplicationException(
                                        "Service Install():\r\n" +
                                                    ex.ToString(), ex);
            }
        }

        /// <summary>
        /// Starting the service waits until Commit, after the Install steps have succeeded;
        /// base.Commit runs before the custom work.
        /// </summary>
        public override void
            Commit(System.Collections.IDictionary savedState)
        {
            base.Commit(savedState);

            InternalCommit();
        }

        /// <summary>
        /// Stops the service before base.Uninstall removes its registration. Only the stop is
        /// guarded; failures in the later steps propagate to the caller.
        /// </summary>
        public override void
            Uninstall(System.Collections.IDictionary savedState)
        {
            StopThisService(serviceStopIntervalSec);

            base.Uninstall(savedState);

            RemoveShortcuts();

            RemoveCassiniWindowsFirewallException();

            BCastArrival(true);

            TouchMetabaseFile();
        }
    }

}
