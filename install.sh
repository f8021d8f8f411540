#!/usr/bin/env bash
# Installs RaldaVo into its app folder (default ~/RaldaVo) from the build's output (run ./build.sh
# first): the program with the browser and serial-line stand-ins, the switch definitions, db1.mdb
# made from its schema (kept if it exists), the app folder as AppStartPath in HKLM\Software\Focus
# (with RaldaVoFirstUse on a first install, and, as Windows has them, the Run key and serial port
# COM1 in the device map),
# the web console in the app folder's etc folder, and the Cassini web server under the app
# folder's "Program Files" (the start commands set ProgramFiles to it).
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p "${1:-$HOME/RaldaVo}"
app="$(cd "${1:-$HOME/RaldaVo}" && pwd)"
cp 003_RaldaVo/src/bin/Debug/net48/* 004_SMDRLib/data/*.inf stubs/IExplore/IExplore stubs/serialline/modemlines.so "$app/"
if [ ! -e "$app/db1.mdb" ]; then
  : > "$app/db1.mdb"
  csharp -r:stubs/ADODB/bin/Debug/net48/ADODB.dll -e "var db = new ADODB.Connection(); db.Open(@\"Data Source=$app/db1.mdb\"); db.Execute(System.IO.File.ReadAllText(\"004_SMDRLib/data/db1.sql\"));" > /dev/null
fi
csharp -e "var machine = Microsoft.Win32.Registry.LocalMachine;
  machine.CreateSubKey(@\"Software\Focus\").SetValue(\"AppStartPath\", @\"$app\");
  if (machine.CreateSubKey(@\"Software\Focus\").GetValue(\"RaldaVoFirstUse\") == null) machine.CreateSubKey(@\"Software\Focus\").SetValue(\"RaldaVoFirstUse\", \"True\");
  machine.CreateSubKey(@\"Software\Microsoft\Windows\CurrentVersion\Run\").Close();
  machine.CreateSubKey(@\"HARDWARE\DEVICEMAP\SERIALCOMM\").SetValue(@\"\Device\Serial0\", \"COM1\");
  machine.Close();" > /dev/null
mkdir -p "$app/etc/bin"
cp 002_RaldaVoWebConsole/src/*.aspx 002_RaldaVoWebConsole/src/*.htm "$app/etc/"
cp 002_RaldaVoWebConsole/src/bin/*.dll "$app/etc/bin/"
cassini="$app/Program Files/UltiDev/Cassini Web Server for ASP.NET 1.1"
mkdir -p "$cassini"
cp 006_CassiniService/src/bin/Debug/net48/*.{exe,dll,config} 005_CassiniServerShellProcess/src/bin/Debug/net48/*.{exe,config} "$cassini/"
echo "Installed in $app"
