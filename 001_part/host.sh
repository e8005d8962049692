#!/bin/sh
# Hosts the web part on this machine: nginx on 127.0.0.1:PORT hands every request to
# fastcgi-mono-server4, which runs the pages of WEBROOT (markup, web.config, bin/ built by
# `dotnet build 001_part/src/App.vbproj`).
#   sh 001_part/host.sh start   -> http://127.0.0.1:8080/
#   sh 001_part/host.sh stop
# Settings (environment): PORT (8080), WEBROOT (001_part/web), RUNDIR (/tmp/velvomex-web-PORT).
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
PORT=${PORT:-8080}
WEBROOT=$(cd "${WEBROOT:-$HERE/web}" && pwd)
RUNDIR=${RUNDIR:-/tmp/velvomex-web-$PORT}

stop() {
    for p in nginx.pid fastcgi.pid; do
        if [ -f "$RUNDIR/$p" ]; then
            kill "$(cat "$RUNDIR/$p")" 2>/dev/null || true
            rm -f "$RUNDIR/$p"
        fi
    done
}

case "$1" in
start)
    stop
    mkdir -p "$RUNDIR"
    rm -f "$RUNDIR/fcgi.sock"
    MONO_IOMAP=all nohup fastcgi-mono-server4 /applications=/:"$WEBROOT" \
        /socket=unix:"$RUNDIR/fcgi.sock" >"$RUNDIR/fastcgi.log" 2>&1 &
    echo $! >"$RUNDIR/fastcgi.pid"
    cat >"$RUNDIR/nginx.conf" <<CONF
worker_processes 1;
pid $RUNDIR/nginx.pid;
error_log $RUNDIR/nginx-error.log;
events { worker_connections 64; }
http {
    access_log off;
    client_max_body_size 20m;
    client_body_temp_path $RUNDIR/body;
    fastcgi_temp_path $RUNDIR/fastcgi;
    proxy_temp_path $RUNDIR/proxy;
    uwsgi_temp_path $RUNDIR/uwsgi;
    scgi_temp_path $RUNDIR/scgi;
    server {
        listen 127.0.0.1:$PORT;
        root $WEBROOT;
        location = / { return 302 /VelvoMexWebVersionLoginForUser.aspx; }
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass unix:$RUNDIR/fcgi.sock;
        }
    }
}
CONF
    i=0
    while [ ! -S "$RUNDIR/fcgi.sock" ] && [ $i -lt 100 ]; do sleep 0.2; i=$((i + 1)); done
    chmod 666 "$RUNDIR/fcgi.sock" 2>/dev/null || true
    nginx -c "$RUNDIR/nginx.conf" -p "$RUNDIR" -e "$RUNDIR/nginx-error.log"
    echo "VelvoMex web: http://127.0.0.1:$PORT/"
    ;;
stop)
    stop
    ;;
*)
    echo "usage: $0 start|stop" >&2
    exit 2
    ;;
esac
