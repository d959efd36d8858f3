#!/bin/bash
# Builds the program and its tests, starts an FTP server and the SQL Server stand-in (with
# PostgreSQL and the tests' sample rows) for them, then runs the tests under Mono on a virtual
# display. The tests use the program's own folders; what was in them is put back.
cd "$(dirname "$0")/.."
dotnet build tests/TelmeTorNET.Tests.vbproj -nologo -v q -clp:ErrorsOnly || exit 1
export TELMETOR_FTP_DIR=$(mktemp -d) TELMETOR_FTP_PORT=2122
export SQLSERVER_DATA=$(mktemp -d) PG_PORT=5434 SQLSERVER_PORT=14331
FTP_DIR=$TELMETOR_FTP_DIR FTP_PORT=$TELMETOR_FTP_PORT bash ftpserver.sh >/dev/null 2>&1 &
ftp_pid=$!
stop() {
    kill $ftp_pid $(cat "$SQLSERVER_DATA/sqlserver.pid" 2>/dev/null) 2>/dev/null
    su postgres -s /bin/bash -c "$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)/pg_ctl -D '$SQLSERVER_DATA' -m fast stop" >/dev/null 2>&1
    rm -rf "$TELMETOR_FTP_DIR" "$SQLSERVER_DATA"
}
trap stop EXIT
bash stubs/SqlServer/start.sh tests/data/rows.sql || exit 1
cd tests/bin/Debug/net48
MONO_IOMAP=all LANG=en_GB.UTF-8 timeout 900 xvfb-run -a -s "-screen 0 800x600x24" mono TelmeTorNET.Tests.exe "$@" 2>&1 | grep -v -e 'Gtk-WARNING' -e 'fallback .C. locale'
exit ${PIPESTATUS[0]}
