#!/bin/sh
# Starts the site on this machine: builds the site (and the parts it runs), starts PostgreSQL
# with the schema and the first rows (db/pg.sh), then fastcgi-mono-server4 on site/ behind nginx
# on 127.0.0.1, and prints the address. Ports: MILEREL_PORT (site, default 8080), MILEREL_FCGI_PORT (9000).
cd "$(dirname "$0")"
root=$(pwd)
port=${MILEREL_PORT:-8080}
fcgi=${MILEREL_FCGI_PORT:-9000}
run="$root/.run"
export MONO_IOMAP=all
if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null || [ ! -x /usr/lib/postgresql/15/bin/initdb ]; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete \
    mono-fastcgi-server4 nginx-light postgresql >/dev/null || exit 1
fi
dotnet build site/Milerel.Web.Site.csproj -nologo -v q || exit 1
sh db/pg.sh || exit 1
mkdir -p "$run"
[ -f "$run/nginx.pid" ] && nginx -p "$run/" -c "$run/nginx.conf" -s stop 2>/dev/null
if [ -f "$run/fastcgi.pid" ] && kill "$(cat "$run/fastcgi.pid")" 2>/dev/null; then
  while kill -0 "$(cat "$run/fastcgi.pid")" 2>/dev/null; do sleep 0.2; done
fi
cat > "$run/nginx.conf" <<CONF
$( [ "$(id -u)" = 0 ] && echo "user root;" )
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
  access_log $run/nginx-access.log;
  client_body_temp_path $run/tmp;
  fastcgi_temp_path $run/tmp;
  server {
    listen 127.0.0.1:$port;
    location / {
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_pass 127.0.0.1:$fcgi;
    }
  }
}
CONF
mkdir -p "$run/tmp" site/App_Data
(cd site && exec nohup fastcgi-mono-server4 /applications=/:"$root/site" /socket=tcp:127.0.0.1:$fcgi > "$run/fastcgi.log" 2>&1) &
echo $! > "$run/fastcgi.pid"
nginx -p "$run/" -c "$run/nginx.conf" || exit 1
echo "Milerel is at http://127.0.0.1:$port/ (sign in as ADMIN / milerel)"
