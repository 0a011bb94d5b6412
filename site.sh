#!/usr/bin/env bash
# Installs what is missing, builds and starts the CareDesk settings site; "bash site.sh test" also runs the tests.
set -eu
cd "$(dirname "$0")"
ROOT=$PWD PORT=8080
dpkg -s mono-complete mono-fastcgi-server4 nginx postgresql >/dev/null 2>&1 ||
  { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx postgresql; }
dotnet build src/App.vbproj
service postgresql start
su postgres -c "psql -c \"CREATE ROLE caredesk LOGIN PASSWORD 'caredesk'\"" 2>/dev/null || true
su postgres -c "createdb -O caredesk caredesk" 2>/dev/null || true
PGPASSWORD=caredesk psql -q -h 127.0.0.1 -U caredesk caredesk -f src/App_Data/CareDeskSettings.sql
pkill -f fastcgi-mono-server4 && sleep 2 || true
PATH=$ROOT/stubs:$PATH nohup fastcgi-mono-server4 /applications=/:$ROOT/src /socket=tcp:127.0.0.1:9001 >/tmp/caredesk-fastcgi.log 2>&1 &
cat >/tmp/caredesk-nginx.conf <<CONF
pid /tmp/caredesk-nginx.pid; error_log /tmp/caredesk-nginx.log;
events {}
http {
  server {
    listen 127.0.0.1:$PORT;
    root $ROOT/src;
    location / {
      fastcgi_pass 127.0.0.1:9001;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
nginx -c /tmp/caredesk-nginx.conf -s reload 2>/dev/null || nginx -c /tmp/caredesk-nginx.conf
for i in $(seq 120); do curl -sf "http://127.0.0.1:$PORT/CareDesk/CDSettings.aspx" >/dev/null && break; sleep 1; done
echo "CareDesk settings: http://127.0.0.1:$PORT/CareDesk/CDSettings.aspx (sign in at http://127.0.0.1:$PORT/SignIn.axd?hocode=H1)"
if [ "${1:-}" = test ]; then
  dpkg -s chromium >/dev/null 2>&1 || { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y chromium; }
  dotnet test tests/Tests.vbproj
fi
