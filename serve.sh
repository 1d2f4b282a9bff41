#!/usr/bin/env bash
# Serves the site in SITE_DIR (its web.config and bin/) on http://127.0.0.1:PORT: Mono's FastCGI
# server runs the pages, nginx serves the static files and hands it the .aspx and .axd requests.
# Both stay in the foreground until this script is stopped.
# Usage: serve.sh SITE_DIR PORT
set -e
site=$(cd "$1" && pwd)
port=$2
run=$(mktemp -d)
trap 'kill $(jobs -p) 2>/dev/null; wait; rm -rf "$run"' EXIT
cat > "$run/nginx.conf" <<EOF
daemon off;
user root;
worker_processes 1;
pid $run/nginx.pid;
error_log $run/error.log;
events { worker_connections 128; }
http {
    include /etc/nginx/mime.types;
    access_log off;
    client_body_temp_path $run/body;
    fastcgi_temp_path $run/fastcgi;
    proxy_temp_path $run/proxy;
    uwsgi_temp_path $run/uwsgi;
    scgi_temp_path $run/scgi;
    server {
        listen 127.0.0.1:$port;
        root $site;
        location ~ \.(aspx|axd)$ {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass unix:$run/fastcgi.sock;
        }
    }
}
EOF
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:"$site"/ /socket=unix:"$run/fastcgi.sock" &
nginx -c "$run/nginx.conf" -p "$run" &
wait -n
