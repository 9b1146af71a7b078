#!/usr/bin/env bash
# bash run.sh start: installs what is missing, builds, loads the database and starts the site on 127.0.0.1:8080.
# bash run.sh test: the same, then the tests against it, then stops it.  bash run.sh stop: stops the site and PostgreSQL.
set -eu
cd "$(dirname "$0")"
root=$PWD
mkdir -p .run

kill_pids() {
  for p in "$@"; do
    [ -f "$p" ] || continue
    pid=$(head -n 1 "$p")
    kill "$pid" 2>/dev/null || continue
    for i in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
  done
}

stop() {
  kill_pids .run/*.pid /var/lib/postgresql/15/main/postmaster.pid
}

start() {
  kill_pids .run/*.pid
  command -v fastcgi-mono-server4 >/dev/null && command -v nginx >/dev/null && command -v pg_ctlcluster >/dev/null ||
    { apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q mono-devel mono-fastcgi-server4 nginx-light postgresql; }
  (cd src && npm install --no-audit --no-fund --silent && dotnet build -v q -nologo)
  cp stubs/login.aspx src/login.aspx

  pg_ctlcluster 15 main status > /dev/null || pg_ctlcluster 15 main start
  su postgres -c "psql -qc \"CREATE ROLE cas LOGIN PASSWORD 'cas'\"" 2>/dev/null || true
  su postgres -c "createdb -O cas cas" 2>/dev/null || true
  PGPASSWORD=cas PGOPTIONS="-c client_min_messages=warning" psql -h 127.0.0.1 -U cas -d cas -q -v ON_ERROR_STOP=1 -f src/db/schema.sql

  PATH="$root/stubs:$PATH" nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:9000 > .run/fastcgi.log 2>&1 &
  echo $! > .run/fastcgi.pid
  cat > .run/nginx.conf <<CONF
user root;
daemon off;
pid $root/.run/nginx-master.pid;
error_log $root/.run/nginx.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  server {
    listen 127.0.0.1:8080;
    root $root/src;
    location /node_modules/ { }
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
  nohup nginx -c "$root/.run/nginx.conf" > /dev/null 2>&1 &
  echo $! > .run/nginx.pid
  for i in $(seq 120); do
    curl -sf -o /dev/null http://127.0.0.1:8080/login.aspx && break
    sleep 1
  done
  echo "Cash Collected: http://127.0.0.1:8080/cashcollected.aspx"
}

case "${1:-start}" in
  start) start ;;
  stop) stop ;;
  test) start; trap stop EXIT; dotnet test tests -nologo ;;
esac
