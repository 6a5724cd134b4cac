#!/bin/bash
# Serves one site folder under Mono's System.Web: fastcgi-mono-server4 behind nginx.
# Usage: ./serve.sh <site folder> <port>; the page is then at http://127.0.0.1:<port>/src/WebForm1.aspx
set -e
site=$(cd "${1:?usage: $0 <site folder> <port>}" && pwd)
port=${2:?usage: $0 <site folder> <port>}
fcgi=9000
while (: </dev/tcp/127.0.0.1/$fcgi) 2>/dev/null; do fcgi=$((fcgi + 1)); done
tmp=$(mktemp -d)
chmod 755 "$tmp"
trap 'kill $mono $web 2>/dev/null; wait; rm -rf "$tmp"' EXIT
trap 'exit 1' INT TERM
cat > "$tmp/nginx.conf" <<CONF
pid $tmp/nginx.pid;
error_log $tmp/error.log;
events {}
http {
    access_log off;
    client_body_temp_path $tmp/body;
    fastcgi_temp_path $tmp/fastcgi;
    proxy_temp_path $tmp/proxy;
    scgi_temp_path $tmp/scgi;
    uwsgi_temp_path $tmp/uwsgi;
    server {
        listen 127.0.0.1:$port;
        root $site;
        location / {
            include /etc/nginx/fastcgi.conf;
            fastcgi_pass 127.0.0.1:$fcgi;
        }
    }
}
CONF
fastcgi-mono-server4 /applications=/:"$site" /socket=tcp:127.0.0.1:$fcgi & mono=$!
nginx -p "$tmp" -c "$tmp/nginx.conf" -e "$tmp/error.log" -g 'daemon off;' & web=$!
echo "Serving $site at http://127.0.0.1:$port/src/WebForm1.aspx"
wait $web
