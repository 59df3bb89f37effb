#!/bin/bash
# Stand-in for Microsoft SQL Server: starts a PostgreSQL cluster of its own (Debian's postgresql),
# then the TDS server of this folder on 127.0.0.1 (port 1433 unless SQLSERVER_PORT says otherwise),
# and waits until it listens. `start.sh stop` ends both.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
PORT="${SQLSERVER_PORT:-1433}"
if [ "$(id -u)" = 0 ]; then BASE="${SQLSERVER_DATA:-/var/lib/mpos-sqlserver}"; else BASE="${SQLSERVER_DATA:-$HOME/.local/share/mpos-sqlserver}"; fi
PGDATA="$BASE/pgdata"; SOCK="$BASE/run"; LOG="$BASE/sqlserver.log"
PGBIN="$(ls -d /usr/lib/postgresql/*/bin 2>/dev/null | sort -V | tail -1)"
[ -x "$PGBIN/pg_ctl" ] || { echo "PostgreSQL server binaries not found (apt-get install postgresql)" >&2; exit 1; }
asdb() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

if [ "$1" = stop ]; then
    [ -f "$BASE/server.pid" ] && kill "$(cat "$BASE/server.pid")" 2>/dev/null || true
    rm -f "$BASE/server.pid"
    asdb "$PGBIN/pg_ctl" -D "$PGDATA" -m fast stop >/dev/null 2>&1 || true
    exit 0
fi

mkdir -p "$BASE" "$SOCK"
if [ "$(id -u)" = 0 ]; then chown postgres "$BASE" "$SOCK"; fi
if [ ! -f "$PGDATA/PG_VERSION" ]; then
    asdb "$PGBIN/initdb" -D "$PGDATA" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >/dev/null
fi
if ! asdb "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
    asdb "$PGBIN/pg_ctl" -D "$PGDATA" -l "$BASE/postgres.log" -w \
        -o "-c listen_addresses='' -c unix_socket_directories='$SOCK' -c max_connections=200 -c fsync=off" start >/dev/null
fi

DLL="$HERE/bin/SqlServer.dll"
if [ ! -f "$DLL" ] || [ -n "$(find "$HERE" -maxdepth 1 -newer "$DLL" \( -name '*.vb' -o -name '*.sql' -o -name '*.vbproj' \))" ]; then
    # Debug, as the solution builds it: a build of the other configuration would copy over the DLL each time
    dotnet build "$HERE/SqlServer.vbproj" -o "$HERE/bin" -v q -nologo >/dev/null
    REBUILT=1
fi
if [ -f "$BASE/server.pid" ] && kill -0 "$(cat "$BASE/server.pid")" 2>/dev/null; then
    # a server older than its build (the solution's build makes one too) would run the old T-SQL built-ins
    [ -z "$REBUILT" ] && [ ! "$DLL" -nt "$BASE/server.pid" ] && { echo "SQL Server stand-in already running on 127.0.0.1:$PORT"; exit 0; }
    kill "$(cat "$BASE/server.pid")"; sleep 0.5
fi
nohup dotnet "$DLL" --port "$PORT" --pg "Host=$SOCK;Username=postgres;Database=postgres" --pgbin "$PGBIN" >"$LOG" 2>&1 &
echo $! >"$BASE/server.pid"
for i in $(seq 1 100); do
    if (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null; then echo "SQL Server stand-in listening on 127.0.0.1:$PORT"; exit 0; fi
    kill -0 "$(cat "$BASE/server.pid")" 2>/dev/null || break
    sleep 0.2
done
echo "SQL Server stand-in failed to start; see $LOG" >&2; cat "$LOG" >&2; exit 1
