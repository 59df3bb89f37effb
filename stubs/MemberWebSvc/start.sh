#!/bin/bash
# Stand-in for the member (loyalty) web service: builds this folder's Service1.asmx library when its
# sources change, then serves it under Mono's ASP.NET host (fastcgi-mono-server4 on 127.0.0.1:8111)
# with nginx in front on 127.0.0.1:8110, and waits until its WSDL answers. Its data (membersvc.xml,
# import/, messages.txt) goes to MEMBERSVC_DATA. `start.sh stop` ends both.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
if [ "$(id -u)" = 0 ]; then DATA="${MEMBERSVC_DATA:-/var/lib/mpos-membersvc}"; else DATA="${MEMBERSVC_DATA:-$HOME/.local/share/mpos-membersvc}"; fi
RUN="$DATA/run"
stop() {
    for p in fastcgi nginx; do
        [ -f "$RUN/$p.pid" ] && kill "$(cat "$RUN/$p.pid")" 2>/dev/null || true
        rm -f "$RUN/$p.pid"
    done
}
if [ "$1" = stop ]; then stop; exit 0; fi
mkdir -p "$DATA/import" "$RUN"
DLL="$HERE/bin/MemberWebSvc.dll"
if [ ! -f "$DLL" ] || [ -n "$(find "$HERE" -maxdepth 1 -newer "$DLL" \( -name '*.vb' -o -name '*.vbproj' \))" ]; then
    dotnet build "$HERE/MemberWebSvc.vbproj" -v q -nologo >/dev/null
    stop
fi
if curl -sf 'http://127.0.0.1:8110/Service1.asmx?WSDL' 2>/dev/null | grep -q MMActivation; then
    echo "Member web service stand-in already running on http://127.0.0.1:8110/Service1.asmx"; exit 0
fi
stop
MEMBERSVC_DATA="$DATA" MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$HERE" /socket=tcp:127.0.0.1:8111 >"$DATA/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
nohup nginx -p "$HERE" -c nginx.conf >"$DATA/nginx.log" 2>&1 &
echo $! >"$RUN/nginx.pid"
for i in $(seq 1 120); do
    if curl -sf 'http://127.0.0.1:8110/Service1.asmx?WSDL' 2>/dev/null | grep -q MMActivation; then
        echo "Member web service stand-in listening on http://127.0.0.1:8110/Service1.asmx"; exit 0
    fi
    sleep 0.5
done
echo "Member web service stand-in failed to start; see $DATA/fastcgi.log" >&2; cat "$DATA/fastcgi.log" "$DATA/nginx.log" >&2; exit 1
