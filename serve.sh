#!/bin/bash
# Builds the admin pages and serves them on http://127.0.0.1:$PORT/ (8080 by default) until stopped:
# nginx in front of fastcgi-mono-server4 on port $PORT + 1. The site makes its database when it is missing.
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q
PORT=${PORT:-8080}
conf=$(mktemp)
cat > "$conf" <<CONF
daemon off;
pid $conf.pid;
error_log stderr;
events {}
http {
  access_log off;
  server {
    listen 127.0.0.1:$PORT;
    root $PWD/site;
    location / {
      fastcgi_pass 127.0.0.1:$((PORT + 1));
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
fastcgi-mono-server4 /applications=/:$PWD/site/ /socket=tcp:127.0.0.1:$((PORT + 1)) &
exec nginx -e stderr -c "$conf"
