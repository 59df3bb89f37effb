#!/bin/bash
# Starts the e-order stand-in (this folder's EOrderApi.exe under Mono) on 127.0.0.1:8120 (EORDER_PORT),
# keeping its data in the SQL Server stand-in (SQLSERVER_PORT, which must run), and waits until it
# answers; it builds itself when its sources change. Then writes, where missing, the settings the
# programs reach it by (EOrderURL, ImageURL under Software\Fenleria\mPos\1.0).
# `start.sh stop` ends it.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
PORT="${EORDER_PORT:-8120}"
if [ "$(id -u)" = 0 ]; then BASE="${SQLSERVER_DATA:-/var/lib/mpos-sqlserver}"; else BASE="${SQLSERVER_DATA:-$HOME/.local/share/mpos-sqlserver}"; fi
PID="$BASE/eorder.pid"; LOG="$BASE/eorder.log"
if [ "$1" = stop ]; then
    [ -f "$PID" ] && kill "$(cat "$PID")" 2>/dev/null || true
    rm -f "$PID"
    exit 0
fi
settings() {
    csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\\Fenleria\\mPos\\1.0\");
foreach (var v in new[] { new[] {\"EOrderURL\", \"http://127.0.0.1:$PORT\"}, new[] {\"ImageURL\", \"http://127.0.0.1:$PORT/img/\"} })
    if (k.GetValue(v[0]) == null) k.SetValue(v[0], v[1]);
k.Close();"
}
EXE="$HERE/bin/EOrderApi.exe"
if [ ! -f "$EXE" ] || [ -n "$(find "$HERE" -maxdepth 1 -newer "$EXE" \( -name '*.vb' -o -name '*.sql' -o -name '*.vbproj' \))" ]; then
    dotnet build "$HERE/EOrderApi.vbproj" -nologo -v q -clp:NoSummary >/dev/null
    REBUILT=1
fi
if [ -f "$PID" ] && kill -0 "$(cat "$PID")" 2>/dev/null; then
    [ -z "$REBUILT" ] && { echo "e-order stand-in already running on 127.0.0.1:$PORT"; settings; exit 0; }
    kill "$(cat "$PID")"; sleep 0.5
fi
mkdir -p "$BASE"
nohup mono "$EXE" --port "$PORT" --sql "Server=127.0.0.1,${SQLSERVER_PORT:-1433};User ID=sa;Password=" >"$LOG" 2>&1 &
echo $! >"$PID"
for i in $(seq 1 100); do
    if curl -sf "http://127.0.0.1:$PORT/testconnection.html" >/dev/null 2>&1; then echo "e-order stand-in listening on 127.0.0.1:$PORT"; settings; exit 0; fi
    kill -0 "$(cat "$PID")" 2>/dev/null || break
    sleep 0.2
done
echo "e-order stand-in failed to start; see $LOG" >&2; cat "$LOG" >&2; exit 1
