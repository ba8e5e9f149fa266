#!/usr/bin/env bash
# bash site.sh start: installs what is missing, builds, creates the database from its schema if
#   it is absent, and serves src/ with mono-fastcgi-server4 behind nginx on 127.0.0.1:$PORT.
# bash site.sh test: the same, then puts the test rows into the database, runs the tests against
#   the site and stops it.
# bash site.sh stop: stops the site.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}
run=/tmp/security-site
db=src/App_Data/security.db
export PATH=$PATH:/usr/sbin MONO_IOMAP=all

stop() {
  [[ -f $run/nginx.pid ]] && nginx -c "$run/nginx.conf" -s stop 2>/dev/null || true
  [[ -f $run/fastcgi.pid ]] && kill "$(cat "$run/fastcgi.pid")" 2>/dev/null || true
  rm -f "$run/fastcgi.pid"
}

start() {
  if ! dpkg -s mono-devel mono-fastcgi-server4 nginx-light sqlite3 curl >/dev/null 2>&1; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y mono-devel mono-fastcgi-server4 nginx-light sqlite3 curl
  fi
  dotnet build src/App.vbproj
  [[ -f $db ]] || sqlite3 "$db" < src/App_Data/schema.sql
  stop
  mkdir -p "$run"
  nohup fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:"$FASTCGI_PORT" > "$run/fastcgi.log" 2>&1 &
  echo $! > "$run/fastcgi.pid"
  cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$PORT;
    root $root/src;
    location ~ ^/(App_Data|bin|obj)/ { return 404; }
    location / {
      include /etc/nginx/fastcgi.conf;
      fastcgi_param PATH_INFO "";
      fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
    }
  }
}
CONF
  nginx -c "$run/nginx.conf"
  for _ in $(seq 120); do
    curl -sf -o /dev/null "http://127.0.0.1:$PORT/logon.aspx" && break
    sleep 1
  done
  echo "Open http://127.0.0.1:$PORT/default.aspx and sign in with any user name."
}

case ${1:-start} in
  start) start ;;
  stop) stop ;;
  test)
    start
    trap stop EXIT
    sqlite3 "$db" < tests/seed.sql
    SITE_URL="http://127.0.0.1:$PORT" dotnet test tests/Tests.vbproj
    ;;
esac
