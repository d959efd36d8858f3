#!/bin/bash
# Builds and starts the program on this desktop ($DISPLAY) under Mono, with the folders the code
# names, the shipped NORVATEC.INI when none is there yet, the FTP server (ftpserver.sh) when
# nothing listens on its port, and the SQL Server stand-in with PostgreSQL (stubs/SqlServer).
cd "$(dirname "$0")"
dotnet build src/TelmeTorNET.vbproj -nologo -v q || exit 1
mkdir -p /application/telmetor.net /diskonchip/telmetor.net
[ -e /application/telmetor.net/NORVATEC.INI ] || cp src/NORVATEC.INI /application/telmetor.net/
(exec 3<>/dev/tcp/127.0.0.1/${FTP_PORT:-2121}) 2>/dev/null || (bash ftpserver.sh >/tmp/telmetor-ftp.log 2>&1 &)
bash stubs/SqlServer/start.sh || exit 1
cd src/bin/Debug/net48
MONO_IOMAP=all LANG=en_GB.UTF-8 exec mono TelmeTorNET.exe
