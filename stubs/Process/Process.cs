// Stand-in for one framework member, Process.GetProcessesByName, which fails here for a program run
// by Mono: every such process is named after the runtime ("mono-sgen"), while GetCurrentProcess
// names it after its program. This finds the processes of that name and those where the runtime
// runs the program of that name ("mono [options] Name.exe"), not a wrapper whose arguments name it.
// It sits in the global namespace so that Visual Basic finds it before System.Diagnostics'.
using System.Collections.Generic;
using System.IO;

public class Process : System.Diagnostics.Process
{
    public static new System.Diagnostics.Process[] GetProcessesByName(string processName)
    {
        List<System.Diagnostics.Process> found = new List<System.Diagnostics.Process>();
        foreach (System.Diagnostics.Process process in GetProcesses()) {
            bool runsIt = false;
            try {
                runsIt = string.Compare(process.ProcessName, processName, true) == 0;
                string[] arguments = File.ReadAllText("/proc/" + process.Id + "/cmdline").Split('\0');
                int program = 1;
                while (program < arguments.Length - 1 && arguments[program].StartsWith("-"))
                    program++;
                runsIt |= Path.GetFileName(arguments[0]).StartsWith("mono") && string.Compare(Path.GetFileName(arguments[program]), processName + ".exe", true) == 0;
            }
            catch (System.Exception) {
                // The process ended meanwhile, or its command line can't be read.
            }
            if (runsIt)
                found.Add(process);
        }
        return found.ToArray();
    }
}
