#!/usr/bin/env bash
# Starts one program of the suite: ./start.sh mPos|mPosBack [program arguments]
# Starts the SQL Server stand-in (PostgreSQL behind it), writes the settings a first start reads
# (Server, DBName, WorkFolder under Software\Fenleria\mPos\1.0) where they are missing, and runs the
# program under Mono. A new database is made by the program itself: run it once with -newdb.
set -e
cd "$(dirname "$0")"
prog="${1:-mPos}"; shift || true
case "$prog" in
    mPos) exe=001_mPos/src/bin/Debug/mPos.exe ;;
    mPosBack) exe=002_mPosBack/src/bin/Debug/mPosBack.exe ;;
    *) echo "usage: $0 mPos|mPosBack [arguments]" >&2; exit 2 ;;
esac
[ -f "$exe" ] || dotnet build mPosSuite.sln -nologo -v:q -clp:NoSummary
bash stubs/SqlServer/start.sh
bash stubs/EOrderApi/start.sh
work="${MPOS_WORKFOLDER:-$HOME/mPosWork}"
mkdir -p "$work"
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\\Fenleria\\mPos\\1.0\");
foreach (var v in new[] { new[] {\"Server\", \"(local)\"}, new[] {\"DBName\", \"${MPOS_DBNAME:-mPos}\"}, new[] {\"WorkFolder\", \"$work\"} })
    if (k.GetValue(v[0]) == null) k.SetValue(v[0], v[1]);
k.Close();"
cd "$(dirname "$exe")"
MONO_IOMAP=all exec mono "$(basename "$exe")" "$@"
