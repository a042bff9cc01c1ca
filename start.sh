#!/usr/bin/env bash
# Builds the site and starts it on 127.0.0.1: PostgreSQL with the database made anew from src/App_Data,
# Mono's FastCGI server and nginx. Run as root. PORT (default 8080) is the site's port.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
run=$root/.run
port=${PORT:-8080}
pgport=5433 # as in src/web.config
fcgiport=9123

# What this needs from Debian, NuGet and npm, where it is missing.
if ! command -v fastcgi-mono-server4 nginx >/dev/null || [ ! -d /usr/lib/mono/4.5 ] || ! ls /usr/lib/postgresql/*/bin/initdb >/dev/null 2>&1; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete mono-fastcgi-server4 nginx postgresql >/dev/null
fi
(cd "$root/src" && npm install --no-audit --no-fund --loglevel=error && dotnet build -nologo -v q App.vbproj)

# Stop what an earlier start left running.
[ -f "$run/pids" ] && kill $(cat "$run/pids") 2>/dev/null && sleep 2
# The database lives where the postgres user can reach it, whatever folder holds the project.
pg=/tmp/resulteditlog-pg
rm -rf "$run" "$pg" && mkdir -p "$run/nginx" "$pg" && chown postgres "$pg"

pgbin=$(ls -d /usr/lib/postgresql/*/bin | tail -n 1)
su postgres -c "$pgbin/initdb -D '$pg' -U postgres --auth-local=trust --auth-host=scram-sha-256" >/dev/null
su postgres -c "$pgbin/pg_ctl -D '$pg' -l '$pg/log' -o \"-p $pgport -k '$pg' -c listen_addresses=127.0.0.1\" -w start" >/dev/null
psql="psql -q -v ON_ERROR_STOP=1 -h $pg -p $pgport -U postgres"
$psql -c "CREATE ROLE lab LOGIN PASSWORD 'lab'" -c "CREATE DATABASE lab OWNER lab"
$psql -d lab -U lab -f "$root/src/App_Data/schema.sql" -f "$root/src/App_Data/data.sql"

PATH="$root/src/bin/roslyn:$PATH" nohup fastcgi-mono-server4 --applications=/:"$root/src" --socket=tcp:127.0.0.1:$fcgiport \
  >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/pids"
cat >"$run/nginx/nginx.conf" <<CONF
daemon off;
user root;
pid $run/nginx/nginx.pid;
error_log $run/nginx/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run/nginx; proxy_temp_path $run/nginx; fastcgi_temp_path $run/nginx;
  uwsgi_temp_path $run/nginx; scgi_temp_path $run/nginx;
  server {
    listen 127.0.0.1:$port;
    root $root/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_index ResultEditLog.aspx;
      fastcgi_pass 127.0.0.1:$fcgiport;
    }
  }
}
CONF
nohup nginx -c "$run/nginx/nginx.conf" -p "$run/nginx" >"$run/nginx/out.log" 2>&1 &
echo $! $(head -n 1 "$pg/postmaster.pid") >>"$run/pids"

url=http://127.0.0.1:$port/LabResult/ResultEditLog.aspx
for i in $(seq 60); do curl -sf -o /dev/null "$url" && break; sleep 1; done
echo "The page: $url"
echo "To stop: kill $(echo $(cat "$run/pids"))"
