#!/bin/bash
# Builds the site and starts PostgreSQL, fastcgi-mono-server4 and nginx on 127.0.0.1:8080.
# "bash site.sh stop" stops the web servers that it started, by their pids.
set -e
cd "$(dirname "$0")"
ROOT=$PWD RUN=$PWD/.run
mkdir -p "$RUN"
if [ "$1" = stop ]; then
    for f in "$RUN"/*.pid; do [ -f "$f" ] && kill "$(cat "$f")" 2>/dev/null; rm -f "$f"; done
    exit 0
fi
npm ci --prefix src
dotnet build src/App.vbproj -nologo -v q
pg_ctlcluster 15 main status >/dev/null || pg_ctlcluster 15 main start
if [ -z "$(su postgres -c "psql -tAc \"SELECT 1 FROM pg_roles WHERE rolname = 'dietary'\"")" ]; then
    su postgres -c "psql -q -c \"CREATE ROLE dietary LOGIN PASSWORD 'dietary'\" -c 'CREATE DATABASE dietary OWNER dietary'"
    PGPASSWORD=dietary psql -q -h 127.0.0.1 -U dietary dietary -f src/App_Data/schema.sql
fi
printf '#!/bin/sh\nexec mono %s/src/bin/roslyn/vbc.exe "$@"\n' "$ROOT" > "$RUN/vbnc"
chmod +x "$RUN/vbnc"
if ! kill -0 "$(cat "$RUN/fastcgi.pid" 2>/dev/null)" 2>/dev/null; then
    PATH="$RUN:$PATH" MONO_IOMAP=all setsid fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:9000 > "$RUN/fastcgi.log" 2>&1 &
    echo $! > "$RUN/fastcgi.pid"
fi
cat > "$RUN/nginx.conf" <<CONF
daemon on; pid $RUN/nginx.pid; error_log $RUN/nginx.log;
events {}
http {
    access_log off;
    server {
        listen 127.0.0.1:8080;
        root $ROOT/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_split_path_info ^(.+\.aspx)(/.*)\$;
            fastcgi_param PATH_INFO \$fastcgi_path_info;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_pass 127.0.0.1:9000;
        }
    }
}
CONF
kill -0 "$(cat "$RUN/nginx.pid" 2>/dev/null)" 2>/dev/null || nginx -p "$RUN" -c "$RUN/nginx.conf"
URL=http://127.0.0.1:8080/Dietary/DtFoodOrder.aspx
for i in $(seq 120); do curl -sf -o /dev/null $URL && break; sleep 1; done
curl -sf -o /dev/null $URL && echo "Site: $URL"
