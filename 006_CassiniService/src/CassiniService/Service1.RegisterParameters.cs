using System;

namespace CassiniService
{
	public partial class Service1
	{
		/// <summary>
		/// Parses /register &lt;PhysicalAppFolder&gt; [&lt;AppGUID&gt;] [&lt;defaultDocument&gt;] [&lt;port&gt; | 0]
		/// [/DontKeepRunning] with the checks of /run: the folder and an explicit default document must
		/// exist, and port 0 picks a free port. Without a GUID the application gets a new one.
		/// </summary>
		static void GetRegisterParameters(out string physicalPath, out Guid id, out string defaultDoc, out int port, out bool keepRunning)
		{
			string[] args = Environment.GetCommandLineArgs();
			physicalPath = VerifyFolder(args[2]);
			id = Guid.NewGuid();
			if (args.Length > 3) {
				id = new Guid(args[3]);
			}
			defaultDoc = "webform1.aspx";
			if (args.Length > 4) {
				defaultDoc = VerifyDefaultDoc(physicalPath, args[4]);
			}
			port = 0;
			if (args.Length > 5) {
				port = int.Parse(args[5]);
			}
			if (port == 0) {
				port = CassiniConfiguration.Metabase.Load().FindFreeTcpPort();
			}
			keepRunning = !(args.Length > 6 && args[6].Trim('-', '/').ToLower() == "dontkeeprunning");
		}
	}
}
