#!/usr/bin/env bash
# Build, test, start and stop the site.
#   ./bpams.sh install                 Debian packages (run as root)
#   ./bpams.sh build                   build src/ (and lib/, stubs/) into src/bin
#   ./bpams.sh test                    build, then run the tests in tests/
#   ./bpams.sh start [PORT] [DATADIR]  build and serve the site on 127.0.0.1:PORT (default 8080);
#                                      DATADIR holds the database and uploads (default src/App_Data)
#   ./bpams.sh stop [PORT]
set -euo pipefail
ROOT=$(cd "$(dirname "$0")" && pwd)
SRC=$ROOT/src

build() { dotnet build "$SRC/BPAMSCommon.vbproj" -nologo -v q; }

start() {
    local port=${1:-8080} data=${2:-$SRC/App_Data}
    local run=$ROOT/.run/$port fport=$((port + 1000))
    mkdir -p "$data/UploadedFiles" "$run/tmp"
    mkdir -p "$data/UploadedFiles/DownLoad"   # the users' download copies (Attachments.ascx)
    mkdir -p "$data/UploadedFiles/Proposal"
    [ -f "$data/UploadedFiles/Proposal/Data.XML" ] || cp "$SRC/App_Data/Proposal/Data.XML" "$data/UploadedFiles/Proposal/Data.XML"
    data=$(cd "$data" && pwd)
    # A missing database is made from App_Data's Schema.sql, the other Schema*.sql, Seed.sql and the
    # other Seed*.sql, in that order (the order the libraries use when they make it themselves).
    if [ ! -f "$data/bpams.db" ]; then
        (cd "$SRC/App_Data" && cat Schema.sql $(ls Schema?*.sql | LC_ALL=C sort) Seed.sql $(ls Seed?*.sql | LC_ALL=C sort)) \
            | sqlite3 "$data/bpams.db"
    fi
    stop "$port" >/dev/null 2>&1 || true
    cat > "$run/nginx.conf" <<CONF
worker_processes 1;
pid $run/nginx.pid;
error_log $run/nginx-error.log;
events { worker_connections 64; }
http {
    include /etc/nginx/mime.types;
    access_log $run/nginx-access.log;
    client_body_temp_path $run/tmp/body; fastcgi_temp_path $run/tmp/fastcgi; proxy_temp_path $run/tmp/proxy;
    uwsgi_temp_path $run/tmp/uwsgi; scgi_temp_path $run/tmp/scgi;
    client_max_body_size 100m;
    server {
        listen 127.0.0.1:$port;
        root $SRC;
        index Default.aspx;
        location /UploadedFiles/ { alias $data/UploadedFiles/; }
        # A proposal's drawing reports (the views' Reports link): the folder lists its files.
        location ~ ^/UploadedFiles/Proposal/.+/Report/ { root $data; autoindex on; }
        location /TreeGrid/ { alias $ROOT/stubs/TreeGrid/; }
        location / {
            fastcgi_pass 127.0.0.1:$fport;
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_index Default.aspx;
            # The code names this site's pages, services and images under the folders of the
            # larger program (BPAMS.Common/CommonPages/, Proposals/, ../DataServices/ seen from
            # those, ...): a path that does not exist is served from the same name one folder up.
            fastcgi_intercept_errors on;
            recursive_error_pages on;
            error_page 404 = @up;
        }
        location @up {
            rewrite "(?i)^/(?:bpams\.common|commonpages|proposals|dataservices)/(.+)\$" /\$1 last;
            return 404;
        }
    }
}
CONF
    PATH="$ROOT/stubs:$PATH" MONO_IOMAP=all BPAMS_DATA="$data" setsid fastcgi-mono-server4 \
        /applications=/:"$SRC" /socket=tcp:127.0.0.1:$fport /printlog=true > "$run/mono.log" 2>&1 < /dev/null &
    echo $! > "$run/mono.pid"
    nginx -c "$run/nginx.conf" -p "$run"
    for _ in $(seq 1 120); do
        if [ "$(curl -s -o /dev/null -w '%{http_code}' "http://127.0.0.1:$port/")" = 200 ]; then
            echo "Login: http://127.0.0.1:$port/"
            return 0
        fi
        sleep 1
    done
    echo "The site did not answer; see $run/mono.log" >&2
    return 1
}

stop() {
    local run=$ROOT/.run/${1:-8080}
    [ -f "$run/nginx.pid" ] && nginx -c "$run/nginx.conf" -p "$run" -s stop 2>/dev/null || true
    [ -f "$run/mono.pid" ] && kill -- -"$(cat "$run/mono.pid")" 2>/dev/null || true
    rm -f "$run/nginx.pid" "$run/mono.pid"
}

case "${1:-}" in
    install)
        apt-get update
        DEBIAN_FRONTEND=noninteractive apt-get install -y mono-complete mono-fastcgi-server4 nginx-light curl sqlite3 ;;
    build) build ;;
    test) build && dotnet test "$ROOT/tests/BPAMS.Tests.vbproj" -nologo ;;
    start) shift; build && start "$@" ;;
    stop) shift; stop "$@" ;;
    *) sed -n '2,9p' "$0"; exit 2 ;;
esac
