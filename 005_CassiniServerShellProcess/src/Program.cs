/*
 * Finds a sibling executable in this assembly's own folder and runs its non-public static
 * `CassiniService.Program.Main` in this process through reflection. `FindCassiniServerExe` picks
 * the file, and `Main` loads it, looks up the type and method, and invokes it. Any failure shows a
 * message box and sets exit code 1.
 */
using System;
using System.IO;
using System.Reflection;
using System.Windows.Forms;

namespace CassiniServerShellProcess {
public sealed class Program {
	private Program() {
	}

	static string FindCassiniServerExe(out string searchFolder) {
		Assembly assy = typeof(Program).Assembly;
		FileInfo fi = new FileInfo(assy.Location);
		DirectoryInfo di = fi.Directory;
		searchFolder = di.FullName;
		string searchPattern = string.Format("{0}*.exe", assy.GetName().Name);
		FileInfo[] exes = di.GetFiles(searchPattern);
		// The pattern also matches this assembly's own file, so exactly two matches are required;
		// any other count yields null.
		if(exes.Length != 2)
			return null;
		foreach(FileInfo exe in exes) {
			// The longer name is taken as the target: with this file as `X.exe`, `X.Service.exe`
			// is returned, while two equally long names give null.
			if(exe.Name.Length > fi.Name.Length)
				return exe.FullName;
		}
		return null;
	}

	[STAThread]
	static void Main(params string[] args) {
		string searchFolder;
		string exePath = FindCassiniServerExe(out searchFolder);
		if(exePath == null || exePath.Length == 0) {
			Environment.ExitCode = 1;
			string msg = string.Format("Unable to find ObnoRel Cassini Web Server EXE in the \"{0}\" folder.", searchFolder);
			MessageBox.Show(msg, "Oops...", MessageBoxButtons.OK, MessageBoxIcon.Information);
			return;
		}
		try {
			Assembly assy = Assembly.LoadFrom(exePath);
			if(assy == null)
				throw new Exception(string.Format("File \"{0}\" was not found.", exePath));
			Type type = assy.GetType("CassiniService.Program");
			if(type == null)
				throw new Exception(string.Format("Unable to find class \"{0}\" in the assembly \"{1}\".", "CassiniService.Program", exePath));
			MethodInfo mi = type.GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
			if(mi == null)
				throw new Exception(string.Format("Unable to find method \"{0}\" in the \"{1}\" class.", "Main", "CassiniService.Program"));
			// No arguments are passed, so only a parameterless `Main` can be invoked.
			mi.Invoke(null, null);
		}
		catch(Exception ex) {
			Environment.ExitCode = 1;
			string errTxt = string.Format("Unable to load & run \"{0}\" assembly due to\n{1}.", exePath, ex.Message);
			MessageBox.Show(errTxt, "Oops...", MessageBoxButtons.OK, MessageBoxIcon.Information);
		}
	}
}
}
