#!/usr/bin/env bash
# Builds the web application, creates the database from nothing (db/*.sql, and with --sample the
# sample data of db/sample/) on a MariaDB of its own, and serves src/ through
# mono-fastcgi-server4 behind nginx on http://127.0.0.1:$PORT/. scripts/stop.sh stops it all.
set -euo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
PORT="${PORT:-8080}" DB_PORT="${DB_PORT:-3307}" FCGI_PORT="${FCGI_PORT:-9000}"
RUN="${RUN_DIR:-$ROOT/.run}"
export MONO_IOMAP=all
export SHOPAID_CONNECTION="Server=127.0.0.1;Port=$DB_PORT;Database=shopaid;User ID=shopaid;Password=shopaid;IgnoreCommandTransaction=true;AllowUserVariables=true"
"$ROOT/scripts/stop.sh" >/dev/null 2>&1 || true
mkdir -p "$RUN"
dotnet build "$ROOT/src/FennorenWebeShopaidIndentPrintUt.vbproj" -nologo -v q >"$RUN/build.log" 2>&1 || { cat "$RUN/build.log"; exit 1; }

# MariaDB, with a data folder of its own.
rm -rf "$RUN/db" && mkdir -p "$RUN/db"
mariadb-install-db --no-defaults --user="$(id -un)" --datadir="$RUN/db" --auth-root-authentication-method=normal >"$RUN/mariadb-install.log" 2>&1
mariadbd --no-defaults --user="$(id -un)" --datadir="$RUN/db" --socket="$RUN/mariadb.sock" --port="$DB_PORT" \
  --bind-address=127.0.0.1 --pid-file="$RUN/mariadb.pid" --lower-case-table-names=0 --sql-mode=NO_ENGINE_SUBSTITUTION >"$RUN/mariadb.log" 2>&1 &
for i in $(seq 1 60); do mariadb-admin --socket="$RUN/mariadb.sock" -uroot ping >/dev/null 2>&1 && break; sleep 1; done
SQL=(mariadb --socket="$RUN/mariadb.sock" -uroot)
"${SQL[@]}" -e "CREATE DATABASE shopaid; CREATE USER 'shopaid'@'127.0.0.1' IDENTIFIED BY 'shopaid'; GRANT ALL ON shopaid.* TO 'shopaid'@'127.0.0.1';"
for f in "$ROOT"/db/*.sql; do "${SQL[@]}" shopaid <"$f"; done
if [ "${1:-}" = "--sample" ]; then for f in "$ROOT"/db/sample/*.sql; do "${SQL[@]}" shopaid <"$f"; done; fi

# The web host: mono-fastcgi-server4 behind nginx.
fastcgi-mono-server4 /applications=/:"$ROOT/src" /socket=tcp:127.0.0.1:"$FCGI_PORT" /printlog=true >"$RUN/fastcgi.log" 2>&1 &
echo $! >"$RUN/fastcgi.pid"
mkdir -p "$RUN/nginx"
cat >"$RUN/nginx.conf" <<CONF
pid $RUN/nginx.pid;
error_log $RUN/nginx-error.log;
events {}
http {
  access_log off;
  client_body_temp_path $RUN/nginx/body; fastcgi_temp_path $RUN/nginx/fastcgi;
  proxy_temp_path $RUN/nginx/proxy; uwsgi_temp_path $RUN/nginx/uwsgi; scgi_temp_path $RUN/nginx/scgi;
  server {
    listen 127.0.0.1:$PORT;
    root $ROOT/src;
    location / {
      fastcgi_pass 127.0.0.1:$FCGI_PORT;
      include /etc/nginx/fastcgi_params;
      fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
      fastcgi_param PATH_INFO "";
      fastcgi_read_timeout 300;
    }
  }
}
CONF
nginx -c "$RUN/nginx.conf"
for i in $(seq 1 90); do curl -sf -o /dev/null "http://127.0.0.1:$PORT/IndentList.aspx" && break; sleep 1; done
echo "Started: http://127.0.0.1:$PORT/IndentList.aspx?User=<name>   (stop: scripts/stop.sh)"
