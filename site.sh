#!/bin/bash
# Installs, builds, serves and tests the site: ./site.sh install | build | start | stop | test
# Settings: PORT (default 8080) for the site, FASTCGI_PORT (default PORT + 1) for Mono.
set -e
cd "$(dirname "$0")"
ROOT=$PWD
RUN=$ROOT/.run
export PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-$((PORT + 1))}
URL=http://127.0.0.1:$PORT/admin/powershellscripts/discovery/testscript.aspx?ScriptID=1

install() {
    if ! command -v fastcgi-mono-server4 > /dev/null || ! command -v nginx > /dev/null; then
        apt-get update
        DEBIAN_FRONTEND=noninteractive apt-get install -y mono-fastcgi-server4 nginx-light
    fi
    [ -x .tools/pwsh ] || dotnet tool install PowerShell --version 7.6.10 --tool-path .tools
}

build() {
    dotnet build src/App.vbproj
}

stop() {
    for service in nginx fastcgi; do
        [ -f "$RUN/$service.pid" ] && kill "$(cat "$RUN/$service.pid")" 2> /dev/null || true
        rm -f "$RUN/$service.pid"
    done
}

start() {
    install
    build
    stop
    mkdir -p "$RUN"
    sed -e "s|@RUN@|$RUN|g; s|@ROOT@|$ROOT|g; s|@PORT@|$PORT|; s|@FASTCGI_PORT@|$FASTCGI_PORT|" stubs/host/nginx.conf > "$RUN/nginx.conf"
    PATH=$ROOT/.tools:$PATH setsid fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
    nginx -e "$RUN/nginx-error.log" -c "$RUN/nginx.conf"
    for i in $(seq 120); do
        curl -sf -o /dev/null -u secadmin:secadmin "$URL" && break
        sleep 1
    done
    echo "$URL"
}

test() {
    start
    trap stop EXIT
    dotnet test tests/SiteTests/SiteTests.vbproj
}

"${1:-start}"
