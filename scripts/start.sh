#!/usr/bin/env bash
# Builds the site, makes its database from src/schema.sql where it is missing, and serves the
# Doctor wise Template page on 127.0.0.1 (fastcgi-mono-server4 behind nginx).
# Settings: DB (database, default doctemplate), PORT (default 8080), FCGI_PORT (default 9000),
# FRESH=1 (drop and make the database anew), SAMPLE=0 (no sample rows in a new database).
# All it writes, but the database, goes under .run/$DB in the checkout.
set -euo pipefail
cd "$(dirname "$0")/.."
ROOT=$PWD
DB=${DB:-doctemplate}; PORT=${PORT:-8080}; FCGI_PORT=${FCGI_PORT:-9000}
RUN=$ROOT/.run/$DB; SITE=$RUN/site
bash scripts/install.sh

# The database
PG=$(ls /usr/lib/postgresql | sort -n | tail -1)
# A machine restored from a snapshot can keep the socket lock of a server that no longer runs,
# and the server refuses to start when its PID now names another process.
pg_ctlcluster "$PG" main status >/dev/null 2>&1 || {
    rm -f /var/run/postgresql/.s.PGSQL.5432.lock; pg_ctlcluster "$PG" main start; }
pg() { su postgres -c "psql -v ON_ERROR_STOP=1 -qtA $*"; }
[ "$(pg "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'cas'\"")" = 1 ] || pg "-c \"CREATE ROLE cas LOGIN PASSWORD 'cas'\""
[ "${FRESH:-0}" = 1 ] && pg "-c 'DROP DATABASE IF EXISTS $DB WITH (FORCE)'"
if [ "$(pg "-c \"SELECT 1 FROM pg_database WHERE datname = '$DB'\"")" != 1 ]; then
    pg "-c 'CREATE DATABASE $DB OWNER cas'"
    PGPASSWORD=cas psql -v ON_ERROR_STOP=1 -q -h 127.0.0.1 -U cas -d "$DB" -f src/schema.sql
    [ "${SAMPLE:-1}" = 1 ] && PGPASSWORD=cas psql -v ON_ERROR_STOP=1 -q -h 127.0.0.1 -U cas -d "$DB" -f src/sample.sql
fi

# The site: bin/, web.config (pointed at $DB), the static files and the browser libraries from npm
dotnet build src/App.vbproj -nologo -v q -o "$SITE/bin"
sed "s/Database=doctemplate;/Database=$DB;/" src/web.config > "$SITE/web.config"
cp -r src/img src/Scripts "$SITE/"
npm install --no-audit --no-fund --silent
cp node_modules/jquery/dist/jquery.min.js node_modules/jquery-ui/dist/jquery-ui.min.js "$SITE/Scripts/"
cp -r node_modules/jquery-ui/dist/themes "$SITE/Scripts/"

# The servers; ones this script started before for $DB are stopped first
bash scripts/stop.sh "$DB"
mkdir -p "$RUN/tmp" "$RUN/nginx"
TMPDIR=$RUN/tmp nohup fastcgi-mono-server4 /applications=/:"$SITE"/ /socket=tcp:127.0.0.1:"$FCGI_PORT" \
    >"$RUN/fastcgi.log" 2>&1 </dev/null &
echo $! >"$RUN/fastcgi.pid"
cat >"$RUN/nginx/nginx.conf" <<CONF
pid $RUN/nginx/nginx.pid;
error_log $RUN/nginx/error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/nginx/body;
    fastcgi_temp_path $RUN/nginx/fastcgi;
    proxy_temp_path $RUN/nginx/proxy;
    uwsgi_temp_path $RUN/nginx/uwsgi;
    scgi_temp_path $RUN/nginx/scgi;
    server {
        listen 127.0.0.1:$PORT;
        root $SITE;
        location / {
            fastcgi_pass 127.0.0.1:$FCGI_PORT;
            include /etc/nginx/fastcgi_params;
            fastcgi_param PATH_INFO "";
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
        }
    }
}
CONF
nginx -c "$RUN/nginx/nginx.conf" -e "$RUN/nginx/error.log"

URL=http://127.0.0.1:$PORT/EMR/DocTemplateMapping.aspx
for i in $(seq 1 60); do
    curl -sf -o /dev/null "http://127.0.0.1:$PORT/Login.aspx" && break
    [ "$i" = 60 ] && { echo "The site did not answer; see $RUN/fastcgi.log" >&2; exit 1; }
    sleep 1
done
echo "$URL"
