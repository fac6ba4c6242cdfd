#!/usr/bin/env bash
# Brings the site up on this machine: PostgreSQL, the build, fastcgi-mono-server4 and nginx.
# `bash start.sh stop` stops the host that it started.
set -eu
cd "$(dirname "$0")"
root=$(pwd)
run=$root/.run
site=$root/src
port=8080
fcgi=9123

stop() {
    for p in "$run"/*.pid; do
        [ -f "$p" ] && kill "$(cat "$p")" 2>/dev/null || true
        rm -f "$p"
    done
}
stop
[ "${1:-}" = stop ] && exit 0

missing=
for c in fastcgi-mono-server4 nginx x86_64-w64-mingw32-windres pg_ctlcluster curl; do
    command -v $c > /dev/null || missing=1
done
if [ -n "$missing" ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-fastcgi-server4 nginx-light postgresql binutils-mingw-w64-x86-64 curl
fi

pg_ctlcluster "$(ls /etc/postgresql | sort -V | tail -n 1)" main start 2>/dev/null || true
sql() { runuser -u postgres -- psql -qtAc "$1"; }
until sql 'SELECT 1' > /dev/null 2>&1; do sleep 1; done
[ "$(sql "SELECT 1 FROM pg_roles WHERE rolname = 'dialysis'")" = 1 ] || sql "CREATE ROLE dialysis LOGIN PASSWORD 'dialysis'"
[ "$(sql "SELECT 1 FROM pg_database WHERE datname = 'dialysis'")" = 1 ] || sql "CREATE DATABASE dialysis OWNER dialysis"
PGPASSWORD=dialysis psql -q -h 127.0.0.1 -U dialysis -d dialysis -f src/schema.sql

dotnet build src/App.vbproj
dotnet build stubs/Login/Login.vbproj

mkdir -p "$run"
cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
daemon off;
events {}
http {
    access_log off;
    client_body_temp_path $run;
    fastcgi_temp_path $run;
    server {
        listen 127.0.0.1:$port;
        root $site;
        location / {
            fastcgi_pass 127.0.0.1:$fcgi;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nohup fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fcgi > "$run/mono.log" 2>&1 &
echo $! > "$run/mono.pid"
nohup nginx -c "$run/nginx.conf" -p "$run" > /dev/null 2>&1 &

url=http://127.0.0.1:$port/Dialysis/DialysisSummary.aspx
for i in $(seq 60); do
    curl -sf -o /dev/null "$url" && break
    [ "$i" = 60 ] && { echo "The site did not answer; see $run/mono.log" >&2; exit 1; }
    sleep 1
done
echo "The site is up: $url?Pt_No=P1&DoCode=D1&CModule=OP"
