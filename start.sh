#!/bin/bash
# Builds the site and serves src/ on 127.0.0.1:$PORT (default 8080) until stopped:
# fastcgi-mono-server4 on $FCGI_PORT (default PORT + 1) behind nginx, both in the foreground.
set -e
cd "$(dirname "$0")"
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-$((PORT + 1))}
dotnet build src/WebApplication1.vbproj -nologo -v quiet
run=$(mktemp -d)
cat > "$run/nginx.conf" <<CONF
daemon off;
pid $run/nginx.pid;
error_log $run/error.log;
events {}
http {
    access_log off;
    client_body_temp_path $run;
    client_max_body_size 4m;
    server {
        listen 127.0.0.1:$PORT;
        root $PWD/src;
        # As under IIS, what the site keeps for itself is never served.
        location ~* ^/(app_data|bin|obj)/ { return 404; }
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
        }
    }
}
CONF
fastcgi-mono-server4 /applications=/:"$PWD/src" /socket=tcp:127.0.0.1:$FCGI_PORT &
mono_pid=$!
nginx -c "$run/nginx.conf" &
nginx_pid=$!
trap 'kill $mono_pid $nginx_pid 2>/dev/null; wait; rm -rf "$run"' EXIT
trap exit INT TERM
echo "Serving http://127.0.0.1:$PORT/"
wait -n
