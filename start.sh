#!/usr/bin/env bash
# Starts the whole site on this machine: the SQL Server stand-in, the FastCGI server and nginx.
# Settings: SITE_PORT (default 8080), FASTCGI_PORT (9000), DB (var/site.db); the database port is
# the one in src/web.config's connection string. `./start.sh stop` stops what it started.
set -e
cd "$(dirname "$0")"
root=$PWD; run=$root/var; mkdir -p "$run"
SITE_PORT=${SITE_PORT:-8080}; FASTCGI_PORT=${FASTCGI_PORT:-9000}; DB=${DB:-$run/site.db}
SQL_PORT=$(grep -o 'Data Source=127.0.0.1,[0-9]*' src/web.config | cut -d, -f2)
for p in sqlserver fastcgi nginx; do
  [ -f "$run/$p.pid" ] && { kill "$(cat "$run/$p.pid")" 2>/dev/null || true; rm -f "$run/$p.pid"; }
done
[ "${1:-}" = stop ] && exit 0
wait_port() { for _ in $(seq 150); do (exec 3<>/dev/tcp/127.0.0.1/$1) 2>/dev/null && return 0; sleep 0.2; done; echo "port $1 did not open" >&2; exit 1; }
dotnet build -c Release stubs/SqlServer -v q -nologo >/dev/null
dotnet build src/App.vbproj -v q -nologo >/dev/null
nohup dotnet stubs/SqlServer/bin/Release/net10.0/SqlServer.dll "$SQL_PORT" "$DB" src/App_Data/schema.sql >"$run/sqlserver.log" 2>&1 &
echo $! >"$run/sqlserver.pid"
PATH=$root/stubs:$PATH MONO_IOMAP=all nohup fastcgi-mono-server4 --applications=/:"$root/src" \
  --socket=tcp:127.0.0.1:$FASTCGI_PORT >"$run/fastcgi.log" 2>&1 &
echo $! >"$run/fastcgi.pid"
sed -e "s|@SITE_PORT@|$SITE_PORT|; s|@FASTCGI_PORT@|$FASTCGI_PORT|; s|@RUN@|$run|g" nginx.conf >"$run/nginx.conf"
nginx -c "$run/nginx.conf" -p "$run" -g "daemon off; pid $run/nginx.pid;" >"$run/nginx.log" 2>&1 &
wait_port "$SQL_PORT"; wait_port "$FASTCGI_PORT"; wait_port "$SITE_PORT"
echo "Site: http://127.0.0.1:$SITE_PORT/admin/login.aspx"
