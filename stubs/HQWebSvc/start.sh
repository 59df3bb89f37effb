#!/bin/bash
# Stand-in for the company's HQ web service: builds this folder's library when its sources change, then
# serves Service1.asmx, the upload pages and the connection test page under Mono's ASP.NET host
# (fastcgi-mono-server4 on 127.0.0.1:8101) behind nginx on 127.0.0.1:8100, and waits until it answers.
# Settings: HQ_DBNAME (the HQ database in the SQL Server stand-in, default mPosHQ), SQLSERVER_PORT
# (default 1433), HQ_DATA (uploads and backups). `start.sh stop` ends it.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
if [ "$(id -u)" = 0 ]; then HQ_DATA="${HQ_DATA:-/var/lib/mpos-hqwebsvc}"; else HQ_DATA="${HQ_DATA:-$HOME/.local/share/mpos-hqwebsvc}"; fi
export HQ_DATA HQ_DBNAME="${HQ_DBNAME:-mPosHQ}" SQLSERVER_PORT="${SQLSERVER_PORT:-1433}"
stop() {
    for p in nginx fastcgi; do
        [ -f "$HQ_DATA/$p.run" ] && kill "$(cat "$HQ_DATA/$p.run")" 2>/dev/null || true
        rm -f "$HQ_DATA/$p.run"
    done
}
if [ "$1" = stop ]; then stop; exit 0; fi

mkdir -p "$HQ_DATA"
DLL="$HERE/bin/HQWebSvc.dll"
if [ ! -f "$DLL" ] || [ -n "$(find "$HERE" -maxdepth 1 -newer "$DLL" \( -name '*.vb' -o -name '*.vbproj' \))" ]; then
    dotnet build "$HERE/HQWebSvc.vbproj" -nologo -v q -clp:NoSummary >/dev/null
    REBUILT=1
fi
SETTINGS="$HQ_DBNAME $SQLSERVER_PORT $HQ_DATA"
if [ -f "$HQ_DATA/fastcgi.run" ] && kill -0 "$(cat "$HQ_DATA/fastcgi.run")" 2>/dev/null; then
    if [ -z "$REBUILT" ] && [ "$(cat "$HQ_DATA/settings" 2>/dev/null)" = "$SETTINGS" ]; then
        echo "HQ web service stand-in already running on http://127.0.0.1:8100/Service1.asmx"; exit 0
    fi
    stop; sleep 0.5
fi
echo "$SETTINGS" >"$HQ_DATA/settings"
sed -e "s#@HQ_DATA@#$HQ_DATA#g; s#@HERE@#$HERE#g" "$HERE/nginx.conf" >"$HQ_DATA/nginx.conf"
mkdir -p "$HQ_DATA/files"
env -u http_proxy -u HTTP_PROXY nohup fastcgi-mono-server4 /applications=/:"$HERE" /socket=tcp:127.0.0.1:8101 >"$HQ_DATA/fastcgi.log" 2>&1 &
echo $! >"$HQ_DATA/fastcgi.run"
nohup nginx -e stderr -p "$HQ_DATA" -c "$HQ_DATA/nginx.conf" >"$HQ_DATA/nginx.log" 2>&1 &
echo $! >"$HQ_DATA/nginx.run"
for i in $(seq 1 120); do
    if curl -sf --noproxy '*' 'http://127.0.0.1:8100/Service1.asmx?WSDL' | grep -q SyncDataDownload; then
        echo "HQ web service stand-in listening on http://127.0.0.1:8100/Service1.asmx (HQ database $HQ_DBNAME)"; exit 0
    fi
    sleep 0.5
done
echo "HQ web service stand-in failed to start; see $HQ_DATA/fastcgi.log and nginx.log" >&2
cat "$HQ_DATA/fastcgi.log" "$HQ_DATA/nginx.log" >&2; exit 1
