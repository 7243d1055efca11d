#!/usr/bin/env bash
# Starts the site: bash start.sh [PORT] [SITE_ROOT] (defaults 8080 and SolvaRia; build first).
# Makes the database from db/db4.sql when missing, starts the WHOIS stand-in (port WHOIS_PORT,
# default 43), fastcgi-mono-server4 for the site at / and nginx on PORT; Ctrl-C stops them all.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
port=${1:-8080}
site=$(cd "${2:-$here/SolvaRia}" && pwd)
run=$(mktemp -d)
[ -f "$site/db/db4.mdb" ] || sqlite3 "$site/db/db4.mdb" < "$site/db/db4.sql"
trap 'kill $(jobs -p) 2>/dev/null; rm -rf "$run"' EXIT
trap 'exit 0' INT TERM
mono "$here/stubs/whois/bin/whois.exe" "${WHOIS_PORT:-43}" &
PATH="$here/stubs:$PATH" MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$site" /socket=unix:"$run/fcgi.sock" &
cat > "$run/nginx.conf" <<CONF
user root;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
  access_log off;
  charset utf-8;
  client_body_temp_path $run;
  fastcgi_temp_path $run;
  include /etc/nginx/mime.types;
  server {
    listen 127.0.0.1:$port;
    root $site;
    location / {
      fastcgi_pass unix:$run/fcgi.sock;
      include /etc/nginx/fastcgi_params;
      fastcgi_param PATH_INFO "";
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
    }
  }
}
CONF
nginx -c "$run/nginx.conf" -g 'daemon off;' &
wait
