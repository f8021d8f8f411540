/*
 * Hosts ASP.NET applications on Cassini web servers, either from a console or as a Windows
 * service. RunCassini picks the mode: console commands run one standalone server, or register or
 * unregister an application in the metabase. In service mode, OnStart loads the metabase and
 * starts a server on its own thread for each application this runtime should handle. It also
 * subscribes to metabase change events and starts a background thread that pings keep-running
 * applications at a set interval. Change events are coalesced and handled on a thread-pool thread
 * that stops every server and starts them again from the reloaded metabase. The apps list is
 * shared by these threads and guarded by its SyncRoot lock, while abortAppStart lets a stop cut
 * short a start or ping loop.
 */
using System;
using System.ServiceProcess;
using System.Net;
using System.Diagnostics;
using System.Collections;
using System.Text;
using System.IO;
using System.Configuration;
using System.Configuration.Install;
using System.Configuration.Assemblies;
using System.Threading;
using System.ComponentModel;
using System.Web.Hosting;
using System.Security.Cryptography;
using System.Security.Policy;
using System.Security.Principal;
using System.Runtime.Remoting;
using System.Runtime.CompilerServices;
using CassiniConfiguration;

namespace CassiniService
{
	public partial class Service1 : ServiceBase
	{
		/// <summary>
		/// The event log source includes the runtime's major.minor version, so on runtime 4.0 it
		/// ends in "4.0 Service".
		/// </summary>
		internal static readonly string EventSource = string.Format("ObnoRel Cassini {0} Service", Environment.Version.ToString(2));
		private System.ComponentModel.Container components = null;
		/// <summary>
		/// Holds a WebAppEntry for each application in the current set; every reader and writer
		/// locks SyncRoot.
		/// </summary>
		private ArrayList apps = new ArrayList();
		/// <summary>
		/// Set by StopAllApps and RestartAllApps so that a StartAllApps or PingAllApps loop exits
		/// early; volatile so the loop sees the change without taking a lock.
		/// </summary>
		private volatile bool abortAppStart = false;
		private Thread keepRunningThread = null;
		/// <summary>
		/// Signaled by StopKeepRunningThread to end PingPreloadAppsLoop, and reset in OnStart.
		/// </summary>
		private ManualResetEvent serviceStoppedEvent = new ManualResetEvent(false);
		private volatile bool reloadAgain = false;
		private volatile bool reloading = false;
		/// <summary>
		/// In milliseconds; used both as the HTTP ping timeout and as the longest wait for the ping
		/// thread to end.
		/// </summary>
		private const int pingRequestTimeout = 10000;

		/// <summary>
		/// Read from app settings on each call and converted from minutes, so 5 gives 300000 ms;
		/// int.Parse throws if the setting is missing or not a number.
		/// </summary>
		static private int KeepRunningPingInterval
		{
			get
			{
				const int minToMilliSec = 60 * 1000;
				int pingEverySoMinutes = int.Parse(ConfigurationSettings.AppSettings["PingKeepRunningEverySoMinutes"]);
				return pingEverySoMinutes * minToMilliSec;
			}
		}

		public Service1()
		{
			InitializeComponent();
		}

		static void PrintUsage()
		{
			string[] args = Environment.GetCommandLineArgs();
			Console.WriteLine("\nUsage:\n");
			// args[0] is the executable path; FileInfo.Name reduces it to the file name.
			Console.WriteLine("{0} /run <PhysicalAppFolder> [<defaultDocument>] [<port> | 0] [<browser path> | nobrowser]\n", new FileInfo(args[0]).Name);
			Console.WriteLine("{0} /register <PhysicalAppFolder> [<AppGUID>] [<defaultDocument>] [<port> | 0] [/DontKeepRunning]\n", new FileInfo(args[0]).Name);
			Console.WriteLine("{0} /unregister <AppGUID>", new FileInfo(args[0]).Name);
			Console.WriteLine("\nCommands:");
			Console.WriteLine("\t/run \t\t- launches stand-alone (unregistered) ASP.NET application under Cassini server.");
			Console.WriteLine("\t/register \t- registers an ASP.NET application with Cassini.");
			Console.WriteLine("\t/unregister \t- unregisters an ASP.NET application from Cassini.");
			Console.Write("\nPress Enter to exit...");
			Console.ReadLine();
			Thread.Sleep(300);
		}

		/// <summary>
		/// Runs the same OnStart/OnStop lifecycle as the service, with an empty argument array,
		/// until Enter is pressed.
		/// </summary>
		private static void SimulateServiceInConsoleMode()
		{
			Service1 myService = new Service1();
			myService.OnStart(new string[0]);
			Console.Write("Press Enter to stop the web server.");
			Console.ReadLine();
			myService.OnStop();
		}

		static string VerifyFolder(string folder)
		{
			// Surrounding quotes are stripped before the existence check; a missing folder throws
			// ApplicationException.
			folder = folder.Trim('"');
			if (!Directory.Exists(folder)) {
				throw new ApplicationException(string.Format("Folder \"{0}\" does not exist.", folder));
			}
			return folder;
		}

		static string VerifyDefaultDoc(string folder, string document)
		{
			// The document path is relative to the folder; only the relative name is returned.
			string file = Path.Combine(folder, document);
			if (!File.Exists(file)) {
				throw new ApplicationException(string.Format("File \"{0}\" does not exist.", file));
			}
			return document;
		}

		static Guid GetUnregisterParm()
		{
			string[] args = Environment.GetCommandLineArgs();
			// args[2] must be a GUID string, or the Guid constructor throws FormatException.
			return (new Guid(args[2]));
		}

		/// <summary>
		/// Reads positional arguments after /run: args[2] is the folder, [3] the default document
		/// (default webform1.aspx), [4] the port, [5] the browser. For "/run C:\site index.aspx 0
		/// nobrowser", the port 0 is replaced by a free port from the metabase, and showBrowser is
		/// false because the comparison ignores case.
		/// </summary>
		static void GetRunParameters(out string physicalPath, out string defaultDocument, out int port, out string browser, out bool showBrowser)
		{
			string[] args = Environment.GetCommandLineArgs();
			physicalPath = VerifyFolder(args[2]);
			defaultDocument = "webform1.aspx";
			if (args.Length > 3) {
				defaultDocument = VerifyDefaultDoc(physicalPath, args[3]);
			}
			port = 0;
			if (args.Length > 4) {
				port = int.Parse(args[4]);
			}
			if (port == 0) {
				port = CassiniConfiguration.Metabase.Load().FindFreeTcpPort();
			}
			browser = "IExplore.exe";
			if (args.Length > 5) {
				browser = args[5];
			}
			showBrowser = browser.ToLower() != "nobrowser";
		}

		static void RunStandaloneApp()
		{
			// run standalone application
			string physicalPath;
			string defaultDocument;
			int port;
			string browser;
			bool showBrowser;
			GetRunParameters(out physicalPath, out defaultDocument, out port, out browser, out showBrowser);
			RunStandaloneApp(physicalPath, port, defaultDocument, browser, showBrowser);
		}

		/// <summary>
		/// Blocks until the launched browser process exits or, with no browser, until Enter is
		/// pressed, then stops the server.
		/// </summary>
		static void RunStandaloneApp(string physicalPath, int port, string defaultDocument, string browser, bool showBrowser)
		{
			Console.WriteLine(string.Format("ObnoRel Cassini is serving ASP.NET {2} application\nfrom \"{0}\"\nat port {1}.", physicalPath, port, Environment.Version.ToString(2)));
			Cassini.Server server = new Cassini.Server(port, "/", physicalPath, defaultDocument);
			server.Start();
			if (showBrowser) {
				string url = string.Format("http://{0}:{1}/", IPAddress.Loopback, port);
				Process process = Process.Start(browser, url);
				process.WaitForExit();
			}
			else {
				Console.Write("\nPress Enter to exit...");
				Console.ReadLine();
			}
			Console.Write("Stopping Cassini...");
			server.Stop();
		}

		static void RegisterApp()
		{
			string physicalPath;
			string defaultDoc;
			Guid id;
			int port;
			bool keepRunning;
			GetRegisterParameters(out physicalPath, out id, out defaultDoc, out port, out keepRunning);
			CassiniConfiguration.ApplicationEntry ae = new CassiniConfiguration.ApplicationEntry(id, string.Empty, string.Empty, port, physicalPath, defaultDoc,keepRunning);
			CassiniConfiguration.Metabase.Load().RegisterApplication(ae, true);
			Console.WriteLine(string.Format("Application \"{0}\" has been registered with ID {1} at port {2}.", ae.GetFriendlyName(), ae.ApplicationID.ToString().ToUpper(), ae.Port));
		}

		static void UnregisterApp()
		{
			Guid appId = GetUnregisterParm();
			// The removed entry is returned so its friendly name can be reported.
			CassiniConfiguration.ApplicationEntry ae = CassiniConfiguration.Metabase.UnregisterApplication(appId);
			Console.WriteLine(string.Format("Application \"{0}\" has been unregistered successfully.", ae.GetFriendlyName()));
		}

		static void RunAsService()
		{
			ServiceBase[] ServicesToRun;
			ServicesToRun = new ServiceBase[] { new Service1() };

			ServiceBase.Run(ServicesToRun);
		}

		/// <summary>
		/// args[0] is the executable, so a command needs at least two elements. The command is
		/// lowercased and stripped of leading and trailing '-' and '/', so "-Run" and "/run" both
		/// become "run". Debug commands need no further argument; the others need at least three
		/// elements. An unknown command with enough arguments matches no case and does nothing.
		/// </summary>
		static void RunAsConsole(string[] args)
		{
			if (args==null || args.Length<=1)
			{
				PrintUsage();
				return;
			}
			string command = args[1].Trim('-', '/').ToLower();
			if (command == "debug" || command == "servicedebug" || command == "debugservice") {
				SimulateServiceInConsoleMode();
				return;
			}
			if (args.Length < 3 || command == "?" || command == "h" || command == "help") {
				PrintUsage();
				return;
			}
			try {
				switch (command) {
					case "run":
						RunStandaloneApp();
						break;
					case "register":
						RegisterApp();
						break;
					case "unregister":
						UnregisterApp();
						break;
				}
			}
			catch (Exception ex) {
		
				// Any failure in a command sets exit code 1 and prints the full exception before
				// waiting for Enter.
				Environment.ExitCode = 1;
				Console.WriteLine(ex.ToString());
				Console.Write("\nPress Enter to exit...");
				Console.ReadLine();
			}
		}

		internal static void RunCassini()
		{
			// A non-interactive session is taken to mean the service control manager launched the
			// process. Mono's UserInteractive is always false, so there only a start by
			// mono-service (whose own path is the first argument) runs the service.
			if (Type.GetType("Mono.Runtime") == null ? Environment.UserInteractive : !Environment.GetCommandLineArgs()[0].Contains("mono-service")) {
				RunAsConsole(Environment.GetCommandLineArgs());
			}
			else {
				Console.WriteLine("Attempting to run Cassini as windows service.\nUse /? parameter to find out about how to use Cassini in console mode.");
				RunAsService();
			}
		}

		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			// 
			// Service1
			// 
			this.ServiceName = "ObnoRel Cassini Service";
		}

		/// <summary> 
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing) {
				if (components != null) {
					components.Dispose();
				}
			}
			base.Dispose(disposing);
		}

		/// <summary>
		/// Pairs one configured application with its server. Start runs on a thread created by
		/// StartAllApps, and Stop is called by StopAllApps.
		/// </summary>
		internal class WebAppEntry
		{
			internal CassiniConfiguration.ApplicationEntry appConfiguration;
			/// <summary>
			/// Null until Start creates the server, and set back to null by Stop.
			/// </summary>
			private volatile Cassini.Server server;
			private bool stopped = false;

			internal WebAppEntry(CassiniConfiguration.ApplicationEntry applicationConfiguration)
			{
				this.appConfiguration = applicationConfiguration;
				server = null;
			}

			// Start and Stop of one entry take turns; an entry stopped before its start thread ran
			// stays stopped.
			[MethodImpl(MethodImplOptions.Synchronized)]
			internal void Start()
			{
				if (stopped) {
					return;
				}
				try {
					server = new Cassini.Server(appConfiguration.Port, "/", appConfiguration.PhysicalPath, appConfiguration.DefaultDocument);
					server.Start();
					EventLog.WriteEntry(EventSource, string.Format("Successfully started Cassini web application [{0}, \"{1}\"].", appConfiguration.Port, appConfiguration.GetFriendlyName()), EventLogEntryType.Information, 1);
				}
				catch (Exception e) {
					EventLog.WriteEntry(EventSource, string.Format("Exception in Cassini web application [{0}, \"{1}\"].\nException:\n{2}", appConfiguration.Port, appConfiguration.GetFriendlyName(), e), EventLogEntryType.Error, 1);
				}
			}

			[MethodImpl(MethodImplOptions.Synchronized)]
			internal void Stop()
			{
				stopped = true;
				// A null server means Start has not run yet, so there is nothing to stop and only
				// a warning is logged.
				if (server == null) {
					EventLog.WriteEntry(EventSource, string.Format("Server object was discarded for Cassini web application [{0}, \"{1}\"].", appConfiguration.Port, appConfiguration.GetFriendlyName()), EventLogEntryType.Warning, 2);
					return;
				}
				// The port is captured before the server reference is cleared, so it can be polled
				// afterwards.
				int port = server.Port;
				server.Stop();
				server = null;
				// wait 1.5 sec for port to be free
				const int waitCycles = 15;
				int i;
				for (i = 0; i < waitCycles; i++) {
					if (Metabase.IsPortFree(port)) {
						break;
					}
					Thread.Sleep(100);
				}
				// i reaches waitCycles only when the port never became free, which selects the
				// warning.
				if (i < waitCycles) {
					EventLog.WriteEntry(EventSource, string.Format("Stopped Cassini web application [{0}, \"{1}\"].", appConfiguration.Port, appConfiguration.GetFriendlyName()), EventLogEntryType.Information, 2);
				}
				else {
					EventLog.WriteEntry(EventSource, string.Format("Cassini web application [{0}, \"{1}\"] was stopped but the port was not successfully released.", appConfiguration.Port, appConfiguration.GetFriendlyName()), EventLogEntryType.Warning, 2);
				}
			}


		}

		/// <summary>
		/// An application whose version equals this runtime's major.minor, such as "4.0", is always
		/// handled. Any other version is handled only if the current environment supports it and no
		/// installed service is dedicated to that framework.
		/// </summary>
		private static bool IsMyFrameworkToHandle(string appFramework)
		{
			if (appFramework == Environment.Version.ToString(2))
				return true;
			if (CassiniServices.CassiniServiceManager.IsFrameworkSupportedByCurrentEnvironment(appFramework) == false)
				return false;
			// check if there is an installed service with Cassini handling
			// the same CLR (then yield to that service)
			if (CassiniServices.CassiniServiceManager.FrameworkHasDedicatedVersionOfCassini(ProjectInstaller.ServiceName, appFramework))
				return false;

			return true;
		}


		/// <summary>
		/// Rebuilds the list under the lock, then starts each server on its own thread so a slow
		/// start does not hold up the others. An application whose folder is missing stays in the
		/// list but is never started, so its later Stop logs the null-server warning.
		/// </summary>
		private void StartAllApps(CassiniConfiguration.Metabase metabase)
		{
			lock (apps.SyncRoot) {
				apps.Clear();
				foreach (CassiniConfiguration.ApplicationEntry ae in metabase.Applications) {
					if (IsMyFrameworkToHandle(ae.FrameworkVersion)) {
						apps.Add(new WebAppEntry(ae));
					}
				}
				foreach (WebAppEntry wae in apps) {
					if (abortAppStart) {
						return;
					}
					if (!Directory.Exists(wae.appConfiguration.PhysicalPath)) {
						EventLog.WriteEntry(EventSource, string.Format("Skipped loading application \"{0}\" because its folder \"{1}\" does not exist.", wae.appConfiguration.GetFriendlyName(), wae.appConfiguration.PhysicalPath), EventLogEntryType.Error, 1);
						continue;
					}

					Thread thrd = new Thread(new ThreadStart(wae.Start));
					thrd.Name = string.Format("Cassini application thread. Port {0}, Application \"{1}\".", wae.appConfiguration.Port, wae.appConfiguration.GetFriendlyName());
					thrd.Start();
				}
			}
		}

		/// <summary>
		/// abortAppStart is set before waiting for the lock so that a running start or ping loop
		/// returns and releases it; the finally clears the flag so later starts can run.
		/// </summary>
		private void StopAllApps()
		{
			abortAppStart = true;
			try {
				lock (apps.SyncRoot) {
					foreach (WebAppEntry wae in apps) {
						wae.Stop();
					}
					apps.Clear();
				}
			}
			finally {
				abortAppStart = false;
			}
		}

		/// <summary>
		/// The lock is held across stop, pause, start and ping so nothing else sees a half-built
		/// list. Monitor locks are reentrant, so the nested locks in the called methods do not
		/// block. StopAllApps clears abortAppStart again, which lets StartAllApps proceed.
		/// </summary>
		private void RestartAllApps(CassiniConfiguration.Metabase metabase)
		{
			abortAppStart = true;
			lock (apps.SyncRoot) {
				StopAllApps();
				Thread.Sleep(200);
				StartAllApps(metabase);
				PingAllApps();
			}
		}

		private void StartKeepRunningMonitorThread()
		{
			keepRunningThread = new Thread(new ThreadStart(PingPreloadAppsLoop));
			// A background thread does not keep the process alive, and below-normal priority keeps
			// the pings from competing with request handling.
			keepRunningThread.IsBackground = true;
			keepRunningThread.Name = "Cassini \"Keep Running\" ping thread";
			keepRunningThread.Priority = ThreadPriority.BelowNormal;
			keepRunningThread.Start();
		}

		/// <summary>
		/// Runs on a thread-pool thread. It makes one request with no keep-alive and a fresh cookie
		/// container, disposes the response at once and ignores any error, including a timeout.
		/// </summary>
		private static void SendPingRequest(object urlObj)
		{
			string url = (string)urlObj;
			HttpWebRequest pingRequest = (HttpWebRequest)WebRequest.Create(url);
			pingRequest.KeepAlive = false;
			pingRequest.CookieContainer = new CookieContainer();
			pingRequest.Timeout = pingRequestTimeout;
			try {
				// ping preload application
				using (WebResponse pingResponse = pingRequest.GetResponse()) {
				}
			}
			catch {
				// do not care
			}
		}

		/// <summary>
		/// Only queues the requests and does not wait for them; entries without KeepRunning are
		/// skipped.
		/// </summary>
		private void PingAllApps()
		{
			lock (apps.SyncRoot) {
				foreach (WebAppEntry wae in apps) {
					if (abortAppStart) {
						return;
					}
					if (wae.appConfiguration.KeepRunning) {
						ThreadPool.QueueUserWorkItem(new WaitCallback(SendPingRequest), wae.appConfiguration.GetLocalhostUrl());
					}
				}
			}
		}

		/// <summary>
		/// Pings once at once, then waits one interval between rounds; WaitOne returns true when
		/// the stopped event is signaled, which ends the loop.
		/// </summary>
		private void PingPreloadAppsLoop()
		{
			do {
				PingAllApps();
			} while(!serviceStoppedEvent.WaitOne(KeepRunningPingInterval, false));

		}

		private void StopKeepRunningThread()
		{
			// Raising the priority helps the thread wake promptly; Join waits at most one ping
			// timeout.
			keepRunningThread.Priority = ThreadPriority.Normal;
			serviceStoppedEvent.Set();
			keepRunningThread.Join(pingRequestTimeout); // wait for last ping request to end or timeout
		}

		/// <summary>
		/// Start this service.
		/// </summary>
		protected override void OnStart(string[] args)
		{
			StartAllApps(CassiniConfiguration.Metabase.Load());
			// Removing the handler before adding it keeps a repeated OnStart from subscribing
			// twice.
			CassiniConfiguration.Metabase.MetabaseFileUpdated -= MetabaseChanged;
			CassiniConfiguration.Metabase.MetabaseFileUpdated += MetabaseChanged;
			StartKeepRunningMonitorThread();
			serviceStoppedEvent.Reset();
		}

		/// <summary>
		/// Stop this service.
		/// </summary>
		protected override void OnStop()
		{
			// Unsubscribing first keeps a change event during shutdown from queuing a restart.
			CassiniConfiguration.Metabase.MetabaseFileUpdated -= MetabaseChanged;
			StopAllApps();
			StopKeepRunningThread();
		}

		[MethodImpl(MethodImplOptions.Synchronized)]
		private void MetabaseChanged(Metabase metabase)
		{
			// reloadAgain coalesces bursts of change events. While it is set, further events are
			// dropped, and only one async reload is queued at a time. The reload decides under the
			// same lock whether it ends, so an event never finds it ending and queues nothing.
			if (reloadAgain) {
				return;
			}
			reloadAgain = true;
			if (!reloading) {
				ThreadPool.QueueUserWorkItem(new WaitCallback(OnMetabaseChangedAsyncHandler), metabase);
			}
		}

		/// <summary>
		/// Runs on a thread-pool thread and keeps reloading for as long as events arrived during
		/// the last pass.
		/// </summary>
		private void OnMetabaseChangedAsyncHandler(object rawMetabase)
		{
			reloading = true;
			// more then one change events may occur in very short time (while the configuration is being
			// saved in a loop (like when changing registered apps using UI), so, the following loop solves 
			// this problem.
			do {
				// Cleared before restarting, so an event arriving during the restart triggers one
				// more pass. Each pass uses the metabase as the file now stands.
				reloadAgain = false;
				// Loads a fresh copy instead of using the metabase passed with the event, so the
				// latest saved state is used.
				CassiniConfiguration.Metabase metabase = CassiniConfiguration.Metabase.Load();
				StringBuilder sb = new StringBuilder();
				sb.Append("Cassini service restarts itself due to metabase change.\nMetabase Services:\n\n");
				foreach (ApplicationEntry ae in metabase.Applications) {
					sb.AppendFormat("Application: {0}, Port: {1}, CLR Version: {2}\n", ae.GetFriendlyName(), ae.Port, ae.FrameworkVersion);
				}
				EventLog.WriteEntry(EventSource, sb.ToString(), EventLogEntryType.Information, 0);
				RestartAllApps(metabase);
				// lock(this) takes the same monitor that MethodImplOptions.Synchronized takes for
				// MetabaseChanged, so an event either sets reloadAgain before this check and
				// triggers one more pass, or sees reloading false and queues a new handler.
				lock (this) {
					reloading = reloadAgain;
				}
			}
			while (reloading);
		}
	}
}
