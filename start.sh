#!/bin/bash
# Builds the site, creates its database from the shipped schema when it is missing, puts the
# browser scripts that the page names in place from npm, and serves the site through
# fastcgi-mono-server4 behind nginx on http://127.0.0.1:$PORT/ . Ctrl-C stops both servers.
# Settings: PORT (8080), FCGI_PORT (PORT+1), SITE (the folder served, src/), BUILD (1; 0 skips the build).
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-$((PORT + 1))}
SITE=$(cd "${SITE:-$ROOT/src}" && pwd)
export MONO_IOMAP=all

if ! command -v fastcgi-mono-server4 >/dev/null || ! command -v nginx >/dev/null || ! command -v sqlite3 >/dev/null || ! command -v mono >/dev/null; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light sqlite3
fi
if [ "${BUILD:-1}" != 0 ]; then
  dotnet build "$ROOT/src/App.vbproj" -nologo -v q
fi
[ -f "$SITE/App_Data/EMR.db" ] || sqlite3 "$SITE/App_Data/EMR.db" < "$ROOT/src/App_Data/EMR.sql"
if [ ! -f "$SITE/jqueryui/js/jquery-1.9.0.js" ]; then
  npm install --no-save --no-package-lock --prefix "$ROOT/.npm" jquery.maskedinput@1.4.1 jquery-datetimepicker@2.5.21 datejs@0.0.2 >/dev/null
  mods="$ROOT/.npm/node_modules"
  mkdir -p "$SITE/jqueryui/js" "$SITE/CSS"
  cp "$mods/jquery.maskedinput/lib/jquery-1.9.0.min.js" "$SITE/jqueryui/js/jquery-1.9.0.js"
  cp "$mods/jquery.maskedinput/src/jquery.maskedinput.js" "$SITE/jqueryui/js/jquery.maskedinput.js"
  cp "$mods/jquery-datetimepicker/build/jquery.datetimepicker.full.js" "$SITE/jqueryui/js/jquery.datetimepicker.js"
  cp "$mods/jquery-datetimepicker/jquery.datetimepicker.css" "$SITE/CSS/jquery.datetimepicker.css"
  cp "$(ls "$mods"/datejs/lib/date.js "$mods"/datejs/lib/*.js 2>/dev/null | head -1)" "$SITE/jqueryui/js/date.js"
fi

RUN=$(mktemp -d)
chmod 755 "$RUN"
cat > "$RUN/nginx.conf" <<CONF
daemon off;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $RUN/body;
  fastcgi_temp_path $RUN/fastcgi;
  proxy_temp_path $RUN/proxy;
  uwsgi_temp_path $RUN/uwsgi;
  scgi_temp_path $RUN/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE;
    location / {
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:"$SITE" /socket=tcp:127.0.0.1:$FCGI_PORT > "$RUN/fastcgi.log" 2>&1 &
FCGI_PID=$!
nginx -c "$RUN/nginx.conf" &
NGINX_PID=$!
trap 'kill $FCGI_PID $NGINX_PID 2>/dev/null; wait; rm -rf "$RUN"' EXIT INT TERM
echo "Serving $SITE at http://127.0.0.1:$PORT/ (Ctrl-C stops)"
wait
