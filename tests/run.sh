#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display.
# The tests use the program's own folders; what was in them is put back afterwards.
cd "$(dirname "$0")/.."
dotnet build tests/TelmeTorNET.Tests.vbproj -nologo -v q -clp:ErrorsOnly || exit 1
cd tests/bin/Debug/net48
MONO_IOMAP=all LANG=en_GB.UTF-8 timeout 900 xvfb-run -a -s "-screen 0 800x600x24" mono TelmeTorNET.Tests.exe "$@" 2>&1 | grep -v -e 'Gtk-WARNING' -e 'fallback .C. locale'
exit ${PIPESTATUS[0]}
