#!/bin/bash
# Builds and starts the program on this desktop ($DISPLAY) under Mono, with the folders the code
# names and the shipped NORVATEC.INI when none is there yet.
cd "$(dirname "$0")"
dotnet build src/TelmeTorNET.vbproj -nologo -v q || exit 1
mkdir -p /application/telmetor.net /diskonchip/telmetor.net
[ -e /application/telmetor.net/NORVATEC.INI ] || cp src/NORVATEC.INI /application/telmetor.net/
cd src/bin/Debug/net48
MONO_IOMAP=all LANG=en_GB.UTF-8 exec mono TelmeTorNET.exe
