#!/usr/bin/env bash
# Procedure Rate: `./run.sh start` serves the screen until stopped; `./run.sh test` runs the tests against it.
set -eu
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
RUN=/tmp/procedure-rate

setup() {
  local need="" p
  for p in mono-devel mono-fastcgi-server4 nginx-light postgresql; do
    dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
  done
  if [ -n "$need" ]; then
    apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $need >/dev/null
  fi
  (cd src && npm install --no-audit --no-fund --silent)
  pg_isready -q -h 127.0.0.1 || { service postgresql start >/dev/null; PG_STARTED=1; }
  until pg_isready -q -h 127.0.0.1; do sleep 1; done
  su postgres -c "psql -q -c \"DO \\\$\\\$BEGIN CREATE ROLE procrate LOGIN PASSWORD 'procrate'; EXCEPTION WHEN duplicate_object THEN END\\\$\\\$\""
  su postgres -c "createdb -O procrate procrate" 2>/dev/null || true
  PGPASSWORD=procrate psql -q -h 127.0.0.1 -U procrate -d procrate -v ON_ERROR_STOP=1 -f src/App_Data/schema.sql
  dotnet build src/App.vbproj -nologo -v q
  mkdir -p "$RUN"
  cat > "$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$PORT;
    root $ROOT/src;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:9000;
    }
  }
}
CONF
  fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:9000 >"$RUN/mono.log" 2>&1 &
  MONO_PID=$!
  trap stop EXIT
  nginx -c "$RUN/nginx.conf"
  URL="http://127.0.0.1:$PORT/ProcedureRate.aspx"
  for _ in $(seq 120); do curl -sf -o /dev/null "$URL" && return; sleep 1; done
  echo "The site did not answer; see $RUN/mono.log" >&2
  exit 1
}

stop() {
  nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
  kill "$MONO_PID" 2>/dev/null || true
  if [ -n "${PG_STARTED:-}" ]; then service postgresql stop >/dev/null; fi
}

case "${1:-}" in
  start) setup; echo "Procedure Rate: $URL (Ctrl+C stops it)"; wait "$MONO_PID" ;;
  test) setup; SITE_URL=$URL dotnet test tests/Tests.vbproj -nologo ;;
  *) echo "usage: $0 start|test" >&2; exit 2 ;;
esac
