#!/bin/bash
# Stops the SQL Server stand-in started by stubs/start-db.sh.
pidfile=$(cd "$(dirname "$0")" && pwd)/SqlServer/bin/server.pid
if [ -f "$pidfile" ]; then
  pid=$(cat "$pidfile")
  if kill "$pid" 2>/dev/null; then
    while kill -0 "$pid" 2>/dev/null; do sleep 0.1; done
    echo "stopped $pid"
  fi
  rm -f "$pidfile"
fi
