#!/usr/bin/env bash
# ./run.sh start  installs what is missing, sets up the database, builds and serves the site on 127.0.0.1:8080
# ./run.sh test   the same, then runs the tests and stops what it started
# ./run.sh stop   stops the site
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
RUN=$ROOT/.run
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-9070}
export MONO_IOMAP=all PGPASSWORD=opconsult PGOPTIONS=--client-min-messages=warning

install() {
  local pkgs="mono-fastcgi-server4 nginx-light postgresql libjs-jquery libmono-system-web-extensions4.0-cil libmono-system-web-services4.0-cil libmono-system-data-datasetextensions4.0-cil"
  if ! dpkg -s $pkgs >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $pkgs >/dev/null
  fi
}

database() {
  pg_ctlcluster 15 main start 2>/dev/null || true
  until pg_isready -q -h 127.0.0.1; do sleep 1; done
  su postgres -c "psql -qtAc \"SELECT 1 FROM pg_roles WHERE rolname = 'opconsult'\"" | grep -q 1 ||
    su postgres -c "psql -qc \"CREATE ROLE opconsult LOGIN PASSWORD 'opconsult'\""
  su postgres -c "psql -qtAc \"SELECT 1 FROM pg_database WHERE datname = 'opconsult'\"" | grep -q 1 ||
    su postgres -c "createdb -O opconsult opconsult"
  psql -q -h 127.0.0.1 -U opconsult -d opconsult -v ON_ERROR_STOP=1 -f "$ROOT/src/App_Data/schema.sql"
}

serve() {
  mkdir -p "$RUN" /tmp/opconsult-mail
  cat > "$RUN/nginx.conf" <<NGINX
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $RUN; fastcgi_temp_path $RUN; proxy_temp_path $RUN; uwsgi_temp_path $RUN; scgi_temp_path $RUN;
  server {
    listen 127.0.0.1:$PORT;
    root $ROOT/src;
    location /javascript/ { alias /usr/share/javascript/; }
    location / {
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
NGINX
  stop
  (cd "$ROOT/src" && setsid -f fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:$FCGI_PORT \
      </dev/null >"$RUN/fastcgi.log" 2>&1)
  nginx -c "$RUN/nginx.conf" </dev/null >/dev/null 2>&1
  for _ in $(seq 1 120); do
    [ "$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$PORT/Login.aspx")" = 200 ] && break
    sleep 1
  done
}

stop() {
  [ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
  pkill -f "fastcgi-mono-server4.exe .*:$FCGI_PORT" 2>/dev/null || true
  while pgrep -f "fastcgi-mono-server4.exe .*:$FCGI_PORT" >/dev/null; do sleep 0.5; done
  rm -f "$RUN/nginx.pid"
}

start() {
  install
  database
  dotnet build "$ROOT/src/App.vbproj" -nologo -v q
  serve
  echo "The page: http://127.0.0.1:$PORT/EMR/OPConsult.aspx?pt_no=...&VisitNo=...&DoCode=...&VisitDate=dd/MM/yyyy"
  echo "Sign in first: http://127.0.0.1:$PORT/Login.aspx?HoCode=...&UserCode=...&UserName=...&DoCode=..."
}

case "${1:-}" in
  start) start ;;
  stop) stop ;;
  test)
    start
    trap stop EXIT
    OPCONSULT_URL=http://127.0.0.1:$PORT dotnet test "$ROOT/tests/OPConsult.Tests.vbproj" -nologo
    ;;
  *) echo "usage: $0 start|test|stop" >&2; exit 2 ;;
esac
