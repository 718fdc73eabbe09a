#!/usr/bin/env bash
# Builds the site (unless SKIP_BUILD=1) and serves it on http://127.0.0.1:$PORT/ (PORT defaults to 8080):
# nginx in front, Debian's fastcgi-mono-server4 behind it on 127.0.0.1:$FCGI_PORT (defaults to PORT+1).
# SITE_DIR (defaults to ./site) is the folder served; its App_Data/Polst.db is made from App_Data/Polst.sql
# on first use. Stop it with Ctrl-C.
set -euo pipefail
root=$(cd "$(dirname "$0")" && pwd)
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-$((PORT + 1))}
SITE_DIR=$(cd "${SITE_DIR:-$root/site}" && pwd)
[ "${SKIP_BUILD:-0}" = 1 ] || dotnet build "$root/src/App.vbproj" -nologo -v q
run=$(mktemp -d)
cat > "$run/nginx.conf" <<EOF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  access_log off;
  client_body_temp_path $run; proxy_temp_path $run; fastcgi_temp_path $run; uwsgi_temp_path $run; scgi_temp_path $run;
  include /etc/nginx/mime.types;
  server {
    listen 127.0.0.1:$PORT;
    root $SITE_DIR;
    # The code writes the forms folder as apps/forms, apps/Forms and Apps/Forms.
    rewrite (?i)^/apps/forms/(.*)\$ /Apps/Forms/\$1 last;
    location / {
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
EOF
cd "$SITE_DIR"
fastcgi-mono-server4 /applications=/:"$SITE_DIR" /socket=tcp:127.0.0.1:$FCGI_PORT &
fcgi=$!
nginx -c "$run/nginx.conf" &
ngx=$!
trap 'kill $fcgi $ngx 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 0' TERM INT
echo "Serving http://127.0.0.1:$PORT/Apps/Forms/NewRegistrant.aspx"
wait
