#!/bin/bash
# Stand-in for the vendor's SMS hub and chat service: makes a local certificate authority and a
# certificate for their host names (openssl) once, has Mono trust the authority (cert-sync --user; the
# authority's name is new each time, as Mono files trusted authorities by name and drops the one of an earlier
# run, which a new one of the same name would lose with it),
# builds this folder's program when its sources change, and runs it as the web proxy on
# 127.0.0.1:8112 that the programs reach those addresses through (start.sh of the root sets
# http_proxy to it). What it gets goes to MSGHUB_DATA (sms.txt, chat.txt). `start.sh stop` ends it.
set -e
HERE="$(cd "$(dirname "$0")" && pwd)"
if [ "$(id -u)" = 0 ]; then DATA="${MSGHUB_DATA:-/var/lib/mpos-msghub}"; else DATA="${MSGHUB_DATA:-$HOME/.local/share/mpos-msghub}"; fi
PORT=8112
stop() { [ -f "$DATA/hub.pid" ] && kill "$(cat "$DATA/hub.pid")" 2>/dev/null || true; rm -f "$DATA/hub.pid"; }
if [ "$1" = stop ]; then stop; exit 0; fi
mkdir -p "$DATA/ca"
CA="$DATA/ca"
if [ ! -f "$CA/hub.pfx" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=mPos stand-in CA $(date +%s%N)" -keyout "$CA/ca.key" -out "$CA/ca.crt" 2>/dev/null
    openssl req -newkey rsa:2048 -nodes -subj "/CN=tasksvc.posvendor.example" -keyout "$CA/hub.key" -out "$CA/hub.csr" 2>/dev/null
    printf 'subjectAltName=DNS:tasksvc.posvendor.example,DNS:tasksvc.smshost.example,DNS:chat.posvendor.example\n' >"$CA/ext.cnf"
    openssl x509 -req -in "$CA/hub.csr" -CA "$CA/ca.crt" -CAkey "$CA/ca.key" -CAcreateserial -days 3650 -extfile "$CA/ext.cnf" -out "$CA/hub.crt" 2>/dev/null
    openssl pkcs12 -export -passout pass: -inkey "$CA/hub.key" -in "$CA/hub.crt" -out "$CA/hub.pfx"
fi
cert-sync --quiet --user "$CA/ca.crt" >/dev/null
DLL="$HERE/bin/MessageHub.dll"
if [ ! -f "$DLL" ] || [ -n "$(find "$HERE" -maxdepth 1 -newer "$DLL" \( -name '*.vb' -o -name '*.vbproj' \))" ]; then
    dotnet build "$HERE/MessageHub.vbproj" -c Release -o "$HERE/bin" -v q -nologo >/dev/null
    stop
fi
if [ -f "$DATA/hub.pid" ] && kill -0 "$(cat "$DATA/hub.pid")" 2>/dev/null; then
    echo "SMS hub and chat stand-in already running (web proxy 127.0.0.1:$PORT)"; exit 0
fi
nohup dotnet "$DLL" "$PORT" "$CA/hub.pfx" "$DATA" >"$DATA/hub.log" 2>&1 &
echo $! >"$DATA/hub.pid"
for i in $(seq 1 100); do
    if (exec 3<>"/dev/tcp/127.0.0.1/$PORT") 2>/dev/null; then echo "SMS hub and chat stand-in listening (web proxy 127.0.0.1:$PORT)"; exit 0; fi
    kill -0 "$(cat "$DATA/hub.pid")" 2>/dev/null || break
    sleep 0.2
done
echo "SMS hub and chat stand-in failed to start; see $DATA/hub.log" >&2; cat "$DATA/hub.log" >&2; exit 1
