#!/usr/bin/env bash
# Sets up what the page needs on 127.0.0.1 and stops it all again at the end:
#   ./run.sh start   serves the page until Ctrl-C
#   ./run.sh test    runs the tests against the served page
# PostgreSQL gets a data folder of its own with the schema and data of src/App_Data, the page is built
# into src/bin and served by fastcgi-mono-server4 behind nginx.
set -euo pipefail
mode=${1:-start}
root=$(cd "$(dirname "$0")" && pwd)
pgport=55432   # the port of the connection string in src/web.config
fcgiport=19000
webport=18080
export PAGE_URL=http://127.0.0.1:$webport/admin/securityadmins/add.aspx
export PAGE_DB="Host=127.0.0.1;Port=$pgport;Database=admin;Username=postgres"
export MONO_IOMAP=all
work=$(mktemp -d /tmp/admin-page.XXXXXX)
chmod 755 "$work"
pgbin=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -n 1)

stop() {
    [ -f "$work/nginx.pid" ] && kill "$(cat "$work/nginx.pid")" 2>/dev/null || true
    [ -n "${mono:-}" ] && kill "$mono" 2>/dev/null || true
    [ -f "$work/pg/postmaster.pid" ] && runuser -u postgres -- "$pgbin/pg_ctl" -D "$work/pg" -m fast stop >/dev/null || true
    rm -rf "$work"
}
trap stop EXIT
trap 'exit 130' INT TERM

dotnet build "$root/src" -nologo -v quiet

mkdir "$work/pg" && chown postgres "$work/pg"
runuser -u postgres -- "$pgbin/initdb" -D "$work/pg" -U postgres --auth=trust >/dev/null
runuser -u postgres -- "$pgbin/pg_ctl" -D "$work/pg" -l "$work/pg/log" -w \
    -o "-c listen_addresses=127.0.0.1 -p $pgport -k $work/pg" start >/dev/null
psql="psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -p $pgport -U postgres"
$psql -c "CREATE DATABASE admin"
$psql -d admin -f "$root/src/App_Data/schema.sql" -f "$root/src/App_Data/data.sql"

fastcgi-mono-server4 --applications=/:"$root/src" --socket=tcp:127.0.0.1:$fcgiport > "$work/mono.log" 2>&1 &
mono=$!
cat > "$work/nginx.conf" <<CONF
pid $work/nginx.pid;
error_log $work/nginx.log;
events {}
http {
    access_log off;
    client_body_temp_path $work/temp;
    fastcgi_temp_path $work/temp;
    proxy_temp_path $work/temp;
    uwsgi_temp_path $work/temp;
    scgi_temp_path $work/temp;
    server {
        listen 127.0.0.1:$webport;
        root $root/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:$fcgiport;
        }
    }
}
CONF
nginx -c "$work/nginx.conf" -p "$work"

for _ in $(seq 120); do
    curl -sf -o /dev/null "$PAGE_URL" && break
    sleep 1
done
curl -sf -o /dev/null "$PAGE_URL" || { cat "$work/mono.log" "$work/nginx.log" >&2; exit 1; }

if [ "$mode" = test ]; then
    dotnet test "$root/tests/App.Tests" -nologo
else
    echo "Serving $PAGE_URL (Ctrl-C stops it)"
    wait "$mono"
fi
