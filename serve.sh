#!/usr/bin/env bash
# Builds the site, creates its sample database and its copy of jquery when missing, and serves it on
# 127.0.0.1:$PORT (8080 by default) with fastcgi-mono-server4 behind nginx, in the foreground, until
# Ctrl-C or TERM. Run as root. /radwindow.html is the RadWindow host example (stubs/).
set -e
cd "$(dirname "$0")"
root=$PWD
port=${PORT:-8080}
run=/tmp/queryadmembers-$port

dotnet build src/App.vbproj -nologo -v q -clp:ErrorsOnly
[ -f src/App_Data/data.db ] || cat src/App_Data/schema.sql stubs/sample.sql | sqlite3 src/App_Data/data.db
if [ ! -f src/App_JScript/jquery-1.12.4.min.js ]; then
  npm install --silent --prefix "$run/npm" jquery@1.12.4
  mkdir -p src/App_JScript
  cp "$run/npm/node_modules/jquery/dist/jquery.min.js" src/App_JScript/jquery-1.12.4.min.js
fi
export DIRECTORY_LDIF=$root/stubs/directory.ldif

mkdir -p "$run"
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  include /etc/nginx/mime.types;
  access_log off;
  server {
    listen 127.0.0.1:$port;
    location = /radwindow.html { root $root/stubs; }
    location / {
      fastcgi_pass 127.0.0.1:$((port + 1000));
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:$((port + 1000)) &
nginx -c "$run/nginx.conf" &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
trap 'exit 0' INT TERM
echo "Serving on http://127.0.0.1:$port/"
wait -n
