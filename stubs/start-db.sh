#!/bin/bash
# Starts the SQL Server stand-in (stubs/SqlServer) in the background and lays out its sqlcmd where
# the program looks for it.
#
# Usage: stubs/start-db.sh [--fresh] [folder]
#   --fresh  starts from an empty database file
#   folder   the folder the program is started from (default: src/bin/Debug/net48, where POS.exe
#            is built); it gets the file the program's sqlcmd check looks for and the script path
#            that sqlcmd receives (a link to src/Setup/attachDB.sql)
# Environment: SQLSERVER_DB (default: stubs/SqlServer/bin/posdatabase.db), SQLSERVER_PORT (default 14330).
# Stop with stubs/stop-db.sh.
set -e
here=$(cd "$(dirname "$0")" && pwd)
root=$(dirname "$here")
fresh=0
workdir=$root/src/bin/Debug/net48
for arg in "$@"; do
  case "$arg" in
    --fresh) fresh=1 ;;
    *) workdir=$arg ;;
  esac
done
export SQLSERVER_DB=${SQLSERVER_DB:-$here/SqlServer/bin/posdatabase.db}
export SQLSERVER_PORT=${SQLSERVER_PORT:-14330}
dll=$here/SqlServer/bin/Release/net10.0/SqlServer.dll
log=$here/SqlServer/bin/server.log

if [ ! -f "$dll" ] || [ -n "$(find "$here/SqlServer" -maxdepth 1 \( -name '*.vb' -o -name '*.vbproj' \) -newer "$dll")" ]; then
  dotnet build -c Release -v q "$here/SqlServer/SqlServer.vbproj"
fi

"$here/stop-db.sh"
if [ $fresh = 1 ]; then
  rm -f "$SQLSERVER_DB" "$SQLSERVER_DB-journal"
fi
mkdir -p "$(dirname "$SQLSERVER_DB")"
setsid nohup dotnet "$dll" > "$log" 2>&1 < /dev/null &
echo $! > "$here/SqlServer/bin/server.pid"
for i in $(seq 100); do
  if grep -q '^database ' "$log"; then break; fi
  if ! kill -0 "$(cat "$here/SqlServer/bin/server.pid")" 2>/dev/null; then cat "$log"; exit 1; fi
  sleep 0.1
done
cat "$log"

# Under Mono, Process.Start runs "C:\Program Files\...\sqlcmd.exe" as /Program Files/.../sqlcmd.exe,
# while FileExists looks for a file of that whole name in the current folder, and the unquoted
# script argument (the setup folder that attachDB names, read from src/dbServerBrowser.vb, then
# \attachDB.sql) arrives without its backslashes.
setup=$(sed -n 's/.*Dim setupDrive As String = "\(.*\)".*/\1/p' "$root/src/dbServerBrowser.vb")
bin="/Program Files/Microsoft SQL Server/90/Tools/Binn"
mkdir -p "$bin"
cat > "$bin/sqlcmd.exe" <<SCRIPT
#!/bin/bash
SQLSERVER_DB='$SQLSERVER_DB' exec dotnet '$dll' sqlcmd "\$@"
SCRIPT
chmod +x "$bin/sqlcmd.exe"
mkdir -p "$workdir"
touch "$workdir/C:\\Program Files\\Microsoft SQL Server\\90\\Tools\\Binn\\sqlcmd.exe"
ln -sfn "$root/src/Setup/attachDB.sql" "$workdir/${setup//\\/}attachDB.sql"
echo "sqlcmd laid out for programs started in $workdir"
