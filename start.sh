#!/usr/bin/env bash
# Starts the stock count import page: a private MariaDB, the build, fastcgi-mono-server4 behind nginx.
# Settings: PORT (the page, default 8080) and FASTCGI_PORT (default 9000). Safe to run again.
set -e
cd "$(dirname "$0")"
root=$(pwd)
run=$root/.run
PORT=${PORT:-8080}
FASTCGI_PORT=${FASTCGI_PORT:-9000}

missing=$(for p in mariadb-server nginx-light mono-fastcgi-server4 mono-devel curl; do dpkg -s $p >/dev/null 2>&1 || echo $p; done)
if [ -n "$missing" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing
fi
mkdir -p "$run" src/App_Data

# MariaDB, its data in .run/mysql, on 127.0.0.1:3306
sql="mariadb --no-defaults -uroot --socket=$run/mysqld.sock"
if ! $sql -e 'SELECT 1' >/dev/null 2>&1; then
    [ -d "$run/mysql/mysql" ] || mariadb-install-db --no-defaults --user=root --datadir="$run/mysql" >"$run/mysql.log"
    mariadbd --no-defaults --user=root --datadir="$run/mysql" --socket="$run/mysqld.sock" --pid-file="$run/mysqld.pid" \
        --bind-address=127.0.0.1 --port=3306 --character-set-server=utf8mb4 >>"$run/mysql.log" 2>&1 &
    for i in $(seq 60); do $sql -e 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
fi
$sql <<'SQL'
DELETE FROM mysql.global_priv WHERE User = '';
FLUSH PRIVILEGES;
CREATE DATABASE IF NOT EXISTS stockcount CHARACTER SET utf8mb4;
CREATE USER IF NOT EXISTS 'stockcount'@'%' IDENTIFIED BY 'stockcount';
GRANT ALL ON stockcount.* TO 'stockcount'@'%';
SQL
$sql stockcount <db/schema.sql

dotnet build src/App.vbproj -nologo -v q

# fastcgi-mono-server4 serves src/; Mono compiles the page's markup with stubs/vbnc
[ -f "$run/fastcgi.pid" ] && kill "$(cat "$run/fastcgi.pid")" 2>/dev/null && sleep 1
PATH=$root/stubs:$PATH fastcgi-mono-server4 /applications=/:"$root/src" /socket=tcp:127.0.0.1:$FASTCGI_PORT >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"

cat >"$run/nginx.conf" <<CONF
pid $run/nginx.pid;
error_log $run/nginx.log;
events {}
http {
    access_log off;
    client_max_body_size 20m;
    server {
        listen 127.0.0.1:$PORT;
        root $root/src;
        location / {
            include /etc/nginx/fastcgi_params;
            fastcgi_param SCRIPT_FILENAME \$document_root\$fastcgi_script_name;
            fastcgi_param PATH_INFO "";
            fastcgi_pass 127.0.0.1:$FASTCGI_PORT;
        }
    }
}
CONF
if [ -f "$run/nginx.pid" ] && kill -0 "$(cat "$run/nginx.pid")" 2>/dev/null; then
    nginx -c "$run/nginx.conf" -s reload
else
    nginx -c "$run/nginx.conf"
fi

url="http://127.0.0.1:$PORT/ImportStockCountFromFile.aspx?LangID=2&StaffID=2&StaffRoleID=2&InventoryID=1&DocumentTypeID=1&DocumentID=1&DocumentShopID=1&requestFormID=StockCount"
for i in $(seq 120); do curl -sf -o /dev/null "$url" && break; sleep 1; done
echo "$url"
