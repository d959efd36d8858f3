#!/bin/bash
# Starts the SQL Server stand-in: a PostgreSQL cluster of its own (Debian's package) in
# $SQLSERVER_DATA on 127.0.0.1:$PG_PORT, the database "telmetor" made from tsql.sql and db/*.sql
# when it is new, any SQL files named as arguments loaded into it, and the TDS listener on
# 127.0.0.1:$SQLSERVER_PORT. Defaults: /var/tmp/telmetor-pg, 5433, 14330.
here=$(cd "$(dirname "$0")" && pwd)
DATA=${SQLSERVER_DATA:-/var/tmp/telmetor-pg}
PG_PORT=${PG_PORT:-5433}
SQLSERVER_PORT=${SQLSERVER_PORT:-14330}
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)
as_pg() { su postgres -s /bin/bash -c "$*"; }
if [ ! -e "$DATA/PG_VERSION" ]; then
    mkdir -p "$DATA" && chown postgres "$DATA"
    as_pg "$PGBIN/initdb -D '$DATA' -A trust -U postgres" >/dev/null || exit 1
fi
as_pg "$PGBIN/pg_ctl -D '$DATA' status" >/dev/null ||
    as_pg "$PGBIN/pg_ctl -D '$DATA' -w -l '$DATA/log' -o '-p $PG_PORT -c listen_addresses=127.0.0.1 -k /tmp' start" >/dev/null || exit 1
psql="psql -q -h 127.0.0.1 -p $PG_PORT -U postgres -v ON_ERROR_STOP=1"
if ! $psql -d telmetor -c 'select 1' >/dev/null 2>&1; then
    $psql -d postgres -c 'create database telmetor' || exit 1
    cat "$here/tsql.sql" "$here"/../../db/*.sql | $psql -d telmetor || exit 1
fi
for f in "$@"; do $psql -d telmetor -f "$f" || exit 1; done
if ! (exec 3<>/dev/tcp/127.0.0.1/$SQLSERVER_PORT) 2>/dev/null; then
    dotnet build "$here/SqlServer.vbproj" -nologo -v q -clp:ErrorsOnly >/dev/null || exit 1
    SQLSERVER_PORT=$SQLSERVER_PORT SQLSERVER_PG="Host=127.0.0.1;Port=$PG_PORT;Username=postgres;Database=telmetor" \
        nohup dotnet "$here/bin/Debug/net10.0/SqlServer.dll" >"$DATA/sqlserver.log" 2>&1 &
    echo $! >"$DATA/sqlserver.pid"
    for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$SQLSERVER_PORT) 2>/dev/null && break; sleep 0.2; done
fi
