#!/usr/bin/env bash
# Starts one program of the suite: ./start.sh mPos|mPosBack [program arguments]
# Starts the SQL Server stand-in (PostgreSQL behind it), writes the settings a first start reads
# (Server, DBName, WorkFolder under Software\Fenleria\mPos\1.0) where they are missing, and runs the
# program under Mono. A new database is made by the program itself: run it once with -newdb.
set -e
cd "$(dirname "$0")"
prog="${1:-mPos}"; shift || true
case "$prog" in
    mPos) exe=mPos/src/bin/Debug/mPos.exe ;;
    mPosBack) exe=mPosBack/src/bin/Debug/mPosBack.exe ;;
    *) echo "usage: $0 mPos|mPosBack [arguments]" >&2; exit 2 ;;
esac
[ -f "$exe" ] || dotnet build mPosSuite.sln -nologo -v:q -clp:NoSummary
bash stubs/SqlServer/start.sh
bash stubs/MemberWebSvc/start.sh
bash stubs/MessageHub/start.sh
bash stubs/HQWebSvc/start.sh
bash stubs/EOrderApi/start.sh
work="${MPOS_WORKFOLDER:-$HOME/mPosWork}"
mkdir -p "$work"
[ -f "$work/PaymentMethod.txt" ] || cp mPosBack/src/bin/Debug/PaymentMethod.txt "$work/"  # the account exports' payment methods
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\\Fenleria\\mPos\\1.0\");
foreach (var v in new[] { new[] {\"Server\", \"(local)\"}, new[] {\"DBName\", \"${MPOS_DBNAME:-mPos}\"}, new[] {\"WorkFolder\", \"$work\"} })
    if (k.GetValue(v[0]) == null) k.SetValue(v[0], v[1]);
if (k.GetValue(\"MemberWebSvcURL\") == null) k.SetValue(\"MemberWebSvcURL\", \"http://127.0.0.1:8110/Service1.asmx\");
k.Close();"
# The HQ web service stand-in: its address, and this machine as the cloud server, whose fixed-port upload pages reach it through the proxy below.
csharp -e "var k = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(@\"Software\\Fenleria\\mPos\\1.0\"); if (k.GetValue(\"HQWebSvcURL\") == null) k.SetValue(\"HQWebSvcURL\", \"http://127.0.0.1:8100/Service1.asmx\"); if (k.GetValue(\"CloudServer\") == null) k.SetValue(\"CloudServer\", \"$(hostname)\"); k.Close();"
cd "$(dirname "$exe")"
export http_proxy="${http_proxy:-http://127.0.0.1:8112}" no_proxy="${no_proxy:-127.0.0.1,localhost}"  # the vendor's fixed addresses: the SMS hub and chat stand-in, which hands the upload pages on to the HQ stand-in
MONO_IOMAP=all exec mono "$(basename "$exe")" "$@"
