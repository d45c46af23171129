#!/usr/bin/env bash
# Builds the page and serves it on 127.0.0.1 through Mono's FastCGI server behind nginx.
#   bash site.sh start   serves src/ at port PORT (8080) until stopped
#   bash site.sh test    serves a copy of src/ with a fresh database at port TEST_PORT (8090) and runs tests/
# The FastCGI server listens on the next port up.
set -e
cd "$(dirname "$0")"
dotnet build src/App.vbproj -nologo -v q
run=$(mktemp -d)
page='Insurance/SavedBillDetailsView.aspx?BillSlNo=1&Module=IP&Amount=2320.50'

serve() {  # serve SITE PORT
    [ -f "$1/App_Data/hospital.db" ] || sqlite3 "$1/App_Data/hospital.db" < "$1/App_Data/schema.sql"
    cat > "$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    include /etc/nginx/mime.types;
    access_log off;
    server {
        listen 127.0.0.1:$2;
        location /javascript/ { root /usr/share; }
        location / {
            root $1;
            fastcgi_pass 127.0.0.1:$(($2 + 1));
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
    PATH="$PWD/stubs:$PATH" fastcgi-mono-server4 /applications=/:"$1" /socket=tcp:127.0.0.1:$(($2 + 1)) > "$run/fastcgi.log" 2>&1 &
    fastcgi=$!
    nginx -p "$run" -c "$run/nginx.conf" -g 'daemon off;' &
    web=$!
    trap 'kill $fastcgi $web; rm -rf "$run"' EXIT
    for i in $(seq 120); do  # the first request compiles the page
        curl -sf -o /dev/null "http://127.0.0.1:$2/$page" && return
        sleep 1
    done
    cat "$run/fastcgi.log" >&2
    exit 1
}

case "$1" in
start)
    serve "$PWD/src" "${PORT:-8080}"
    echo "http://127.0.0.1:${PORT:-8080}/$page"
    wait ;;
test)
    cp -r src "$run/site"
    rm -f "$run/site/App_Data/"*.db "$run/site/App_Data/"*.log
    serve "$run/site" "${TEST_PORT:-8090}"
    SITE_URL="http://127.0.0.1:${TEST_PORT:-8090}/" SITE_DIR="$run/site" dotnet test tests -nologo ;;
*)
    echo "usage: bash site.sh start|test" >&2
    exit 2 ;;
esac
