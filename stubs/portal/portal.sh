#!/bin/bash
# Starts/stops the portal stand-in (PortalStub, see Program.cs) on the loopback.
#   eval "$(bash stubs/portal/portal.sh start)"   build if needed, make the CA and the portal host's
#                                                  certificate, make Mono trust the CA (cert-sync --user),
#                                                  start in the background, print the proxy export line
#   bash stubs/portal/portal.sh stop
# PORTAL_HOME (default ~/.velletix-portal) holds certs/; PORTAL_STORE (default $PORTAL_HOME/store)
# holds the registrations, uploads, portal.log and portal.pid; PORTAL_PORT (default 0 = a free port).
set -e
here="$(cd "$(dirname "$0")" && pwd)"
home="${PORTAL_HOME:-$HOME/.velletix-portal}"
store="${PORTAL_STORE:-$home/store}"
certs="$home/certs"
pidfile="$store/portal.pid"
dll="$here/bin/Debug/net10.0/PortalStub.dll"

running() { [ -f "$pidfile" ] && kill -0 "$(cat "$pidfile")" 2>/dev/null; }
export_line() {
    local port; port="$(head -n1 "$store/portal.log")"
    echo "export http_proxy=http://127.0.0.1:$port https_proxy=http://127.0.0.1:$port"
}

case "$1" in
start)
    mkdir -p "$store"
    if running; then export_line; exit 0; fi
    if [ ! -f "$dll" ] || [ -n "$(find "$here" -maxdepth 1 \( -name '*.cs' -o -name '*.csproj' \) -newer "$dll")" ]; then
        dotnet build "$here/PortalStub.csproj" -nologo -v q >&2
    fi
    # The portal's host, as the program's URL constants name it.
    host="$(grep -o 'URL_LOGIN As String = "https://[^/"]*' "$here/../../src/PharUploader/PharUploaderCommon.vb" | sed 's|.*https://||')"
    if [ ! -f "$certs/portal.crt" ]; then
        mkdir -p "$certs"
        openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=VelleTix portal stand-in CA $(date +%s)" \
            -addext "basicConstraints=critical,CA:TRUE" -addext "keyUsage=critical,keyCertSign,cRLSign" \
            -keyout "$certs/ca.key" -out "$certs/ca.crt" 2>/dev/null
        openssl req -newkey rsa:2048 -nodes -subj "/CN=$host" -keyout "$certs/portal.key" -out "$certs/portal.csr" 2>/dev/null
        printf 'subjectAltName=DNS:%s\nextendedKeyUsage=serverAuth\nbasicConstraints=CA:FALSE\n' "$host" > "$certs/ext.cnf"
        openssl x509 -req -days 825 -in "$certs/portal.csr" -CA "$certs/ca.crt" -CAkey "$certs/ca.key" \
            -CAcreateserial -extfile "$certs/ext.cnf" -out "$certs/portal.crt" 2>/dev/null
    fi
    # cert-sync --user replaces the user store with the list it is given, so it runs only while
    # Mono does not trust the CA yet.
    fp() { openssl x509 -fingerprint -noout -in "$1" 2>/dev/null; }
    trust="${XDG_CONFIG_HOME:-$HOME/.config}/.mono/new-certs/Trust/$(openssl x509 -hash -noout -in "$certs/ca.crt").0"
    [ "$(fp "$trust")" = "$(fp "$certs/ca.crt")" ] || cert-sync --user "$certs/ca.crt" >&2
    rm -f "$store/portal.log"
    nohup dotnet "$dll" "${PORTAL_PORT:-0}" "$certs" "$store" "$here" > "$store/portal.log" 2>&1 < /dev/null &
    echo $! > "$pidfile"
    for _ in $(seq 100); do
        [ -s "$store/portal.log" ] && break
        running || { cat "$store/portal.log" >&2; exit 1; }
        sleep 0.1
    done
    export_line
    ;;
stop)
    if running; then
        pid="$(cat "$pidfile")"
        kill "$pid"
        while kill -0 "$pid" 2>/dev/null; do sleep 0.1; done
    fi
    rm -f "$pidfile"
    ;;
*)
    echo "usage: $0 start|stop" >&2
    exit 2
    ;;
esac
