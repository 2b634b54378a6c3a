#!/usr/bin/env bash
# Builds and serves the Database Settings page on 127.0.0.1:$PORT (8080 by default): ./start.sh
# Stops what it started: ./start.sh stop
# The site is laid out in $SITE (./site by default, git-ignored); delete its web.config to start the wizard over.
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
PORT=${PORT:-8080}
FCGI_PORT=${FCGI_PORT:-$((PORT + 1))}
SITE=${SITE:-$ROOT/site}
RUN=$SITE.run
# The stand-in database: role and database named as the page's SQLLoginName and DatabaseName defaults.
DB_PASSWORD=${DB_PASSWORD:-Setup-Wizard-1}

if [ "${1:-}" = stop ]; then
    [ -f "$RUN/nginx.pid" ] && nginx -c "$RUN/nginx.conf" -s stop 2>/dev/null || true
    [ -f "$RUN/fastcgi.pid" ] && kill "$(cat "$RUN/fastcgi.pid")" 2>/dev/null || true
    [ -f "$RUN/postgresql-started" ] && pg_ctlcluster $(cat "$RUN/postgresql-started") stop || true
    rm -f "$RUN/nginx.pid" "$RUN/fastcgi.pid" "$RUN/postgresql-started"
    exit 0
fi

need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v fastcgi-mono-server4 >/dev/null || need+=(mono-fastcgi-server4)
command -v nginx >/dev/null || need+=(nginx-light)
ls /usr/lib/postgresql/*/bin/postgres >/dev/null 2>&1 || need+=(postgresql)
if [ ${#need[@]} -gt 0 ]; then
    apt-get update
    DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi

"$0" stop
mkdir -p "$RUN/tmp"
read -r pg_version pg_cluster _ pg_status _ < <(pg_lsclusters -h | head -n 1)
if [ "$pg_status" != online ]; then
    pg_ctlcluster "$pg_version" "$pg_cluster" start
    echo "$pg_version $pg_cluster" > "$RUN/postgresql-started"
fi
as_postgres() { runuser -u postgres -- psql -q -v ON_ERROR_STOP=1 "$@"; }
[ -n "$(as_postgres -tA -c "SELECT 1 FROM pg_roles WHERE rolname = 'passwordstate_user'")" ] || as_postgres -c "CREATE ROLE passwordstate_user LOGIN"
echo "ALTER ROLE passwordstate_user PASSWORD :'password';" | as_postgres -v password="$DB_PASSWORD"
[ -n "$(as_postgres -tA -c "SELECT 1 FROM pg_database WHERE datname = 'passwordstate'")" ] || as_postgres -c "CREATE DATABASE passwordstate OWNER passwordstate_user"
PGPASSWORD=$DB_PASSWORD psql -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U passwordstate_user -d passwordstate -f stubs/schema.sql

dotnet build src/App.vbproj -nologo -v q
npm ci --no-audit --no-fund --silent

mkdir -p "$SITE/setup" "$SITE/App_JScript"
cp -r src/bin src/App_Themes src/images "$SITE/"
cp src/setup/databasesettings_ha.aspx "$SITE/setup/"
cp node_modules/jquery/jquery.min.js "$SITE/App_JScript/jquery-1.9.1.min.js"
[ -f "$SITE/web.config" ] || cp src/web.config "$SITE/web.config"

cat > "$RUN/nginx.conf" <<CONF
daemon on;
user root;
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
    access_log off;
    client_body_temp_path $RUN/tmp;
    fastcgi_temp_path $RUN/tmp;
    proxy_temp_path $RUN/tmp;
    uwsgi_temp_path $RUN/tmp;
    scgi_temp_path $RUN/tmp;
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

nohup fastcgi-mono-server4 --applications=/:"$SITE" --socket=tcp:127.0.0.1:"$FCGI_PORT" >"$RUN/fastcgi.log" 2>&1 &
echo $! > "$RUN/fastcgi.pid"
nginx -c "$RUN/nginx.conf"

URL=http://127.0.0.1:$PORT/setup/databasesettings_ha.aspx
for _ in $(seq 120); do
    case $(curl -s -o /dev/null -w '%{http_code}' "$URL") in 000|502|503) ;; *) break ;; esac
    sleep 1
done
echo "The Database Settings page: $URL"
