using System;
using System.Collections;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Xml;

namespace CassiniConfiguration
{
	/// <summary>
	/// The list of ASP.NET applications registered with Cassini, kept in an XML file that the
	/// service watches. The file is Metabase.xml in the machine's common application data folder;
	/// the CASSINI_METABASE environment variable names another.
	/// </summary>
	public class Metabase
	{
		public delegate void MetabaseUpdatedHandler(Metabase metabase);

		private static MetabaseUpdatedHandler updated;
		private static FileSystemWatcher watcher;
		private ArrayList applications = new ArrayList();

		public static string FilePath
		{
			get
			{
				string path = Environment.GetEnvironmentVariable("CASSINI_METABASE");
				if (path == null || path.Length == 0) {
					path = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), Path.Combine("ObnoRel Cassini", "Metabase.xml"));
				}
				return path;
			}
		}

		/// <summary>The metabase file's folder, made if it is missing.</summary>
		static string EnsureFolder()
		{
			return Directory.CreateDirectory(Path.GetDirectoryName(Path.GetFullPath(FilePath))).FullName;
		}

		/// <summary>
		/// Raised, with the metabase as it now stands, when the file changes on disk.
		/// </summary>
		public static event MetabaseUpdatedHandler MetabaseFileUpdated
		{
			add
			{
				lock (typeof(Metabase)) {
					if (watcher == null) {
						watcher = new FileSystemWatcher(EnsureFolder(), Path.GetFileName(FilePath));
						watcher.Changed += new FileSystemEventHandler(OnFileChanged);
						watcher.Created += new FileSystemEventHandler(OnFileChanged);
						watcher.Renamed += new RenamedEventHandler(OnFileChanged);
						watcher.EnableRaisingEvents = true;
					}
					updated += value;
				}
			}
			remove
			{
				lock (typeof(Metabase)) {
					updated -= value;
				}
			}
		}

		private static void OnFileChanged(object sender, FileSystemEventArgs e)
		{
			MetabaseUpdatedHandler handler = updated;
			if (handler != null) {
				handler(Load());
			}
		}

		public ApplicationEntry[] Applications
		{
			get { return (ApplicationEntry[])applications.ToArray(typeof(ApplicationEntry)); }
		}

		public static Metabase Load()
		{
			Metabase metabase = new Metabase();
			if (File.Exists(FilePath)) {
				XmlDocument doc = new XmlDocument();
				// The service may read while a register command writes the file.
				for (int attempt = 0; ; attempt++) {
					try {
						doc.Load(FilePath);
						break;
					}
					catch (Exception) {
						if (attempt == 10) {
							throw;
						}
						System.Threading.Thread.Sleep(100);
					}
				}
				foreach (XmlElement app in doc.DocumentElement.SelectNodes("Application")) {
					ApplicationEntry entry = new ApplicationEntry(new Guid(app.GetAttribute("ID")), app.GetAttribute("Name"), app.GetAttribute("Description"),
						int.Parse(app.GetAttribute("Port")), app.GetAttribute("PhysicalPath"), app.GetAttribute("DefaultDocument"), bool.Parse(app.GetAttribute("KeepRunning")));
					entry.FrameworkVersion = app.GetAttribute("FrameworkVersion");
					metabase.applications.Add(entry);
				}
			}
			return metabase;
		}

		public void Save()
		{
			XmlDocument doc = new XmlDocument();
			doc.AppendChild(doc.CreateElement("Metabase"));
			foreach (ApplicationEntry entry in applications) {
				XmlElement app = doc.CreateElement("Application");
				app.SetAttribute("ID", entry.ApplicationID.ToString());
				app.SetAttribute("Name", entry.Name);
				app.SetAttribute("Description", entry.Description);
				app.SetAttribute("Port", entry.Port.ToString());
				app.SetAttribute("PhysicalPath", entry.PhysicalPath);
				app.SetAttribute("DefaultDocument", entry.DefaultDocument);
				app.SetAttribute("KeepRunning", entry.KeepRunning.ToString());
				app.SetAttribute("FrameworkVersion", entry.FrameworkVersion);
				doc.DocumentElement.AppendChild(app);
			}
			EnsureFolder();
			doc.Save(FilePath);
		}

		/// <summary>
		/// Adds the application, or replaces the one registered with the same ID.
		/// </summary>
		public void RegisterApplication(ApplicationEntry entry, bool save)
		{
			RemoveApplication(entry.ApplicationID);
			applications.Add(entry);
			if (save) {
				Save();
			}
		}

		private ApplicationEntry RemoveApplication(Guid id)
		{
			foreach (ApplicationEntry entry in applications) {
				if (entry.ApplicationID == id) {
					applications.Remove(entry);
					return entry;
				}
			}
			return null;
		}

		public static ApplicationEntry UnregisterApplication(Guid id)
		{
			Metabase metabase = Load();
			ApplicationEntry entry = metabase.RemoveApplication(id);
			if (entry == null) {
				throw new ApplicationException(string.Format("Application with ID {0} is not registered.", id.ToString().ToUpper()));
			}
			metabase.Save();
			return entry;
		}

		/// <summary>
		/// A port that no registered application uses and that nothing listens on.
		/// </summary>
		public int FindFreeTcpPort()
		{
			while (true) {
				TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
				listener.Start();
				int port = ((IPEndPoint)listener.LocalEndpoint).Port;
				listener.Stop();
				bool registered = false;
				foreach (ApplicationEntry entry in applications) {
					registered |= entry.Port == port;
				}
				if (!registered) {
					return port;
				}
			}
		}

		public static bool IsPortFree(int port)
		{
			try {
				TcpListener listener = new TcpListener(IPAddress.Loopback, port);
				listener.Start();
				listener.Stop();
				return true;
			}
			catch (SocketException) {
				return false;
			}
		}
	}

	/// <summary>
	/// One registered application: its folder served at a port on this machine.
	/// </summary>
	public class ApplicationEntry
	{
		public Guid ApplicationID;
		public string Name;
		public string Description;
		public int Port;
		public string PhysicalPath;
		public string DefaultDocument;
		public bool KeepRunning;
		/// <summary>The major.minor of the runtime the application was registered under.</summary>
		public string FrameworkVersion = Environment.Version.ToString(2);

		public ApplicationEntry(Guid id, string name, string description, int port, string physicalPath, string defaultDocument, bool keepRunning)
		{
			ApplicationID = id;
			Name = name;
			Description = description;
			Port = port;
			PhysicalPath = physicalPath;
			DefaultDocument = defaultDocument;
			KeepRunning = keepRunning;
		}

		/// <summary>The name, or else the application folder's name.</summary>
		public string GetFriendlyName()
		{
			if (Name != null && Name.Length > 0) {
				return Name;
			}
			return new DirectoryInfo(PhysicalPath).Name;
		}

		public string GetLocalhostUrl()
		{
			return string.Format("http://localhost:{0}/", Port);
		}
	}
}
