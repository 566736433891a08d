#!/usr/bin/env bash
# Builds the program and its tests, then runs them with xunit's console runner under Mono on an Xvfb
# display, with a fresh HOME (the data folder), MONO_IOMAP for the "\" paths and the device
# stand-in's LD_PRELOAD library (the serial tests use a socat pseudo-terminal as the device).
set -eu
top=$(cd "$(dirname "$0")/.." && pwd)
cd "$top"
dotnet build tests/Tests.vbproj -nologo -v q
gcc -shared -fPIC -o stubs/device/pty_modem_lines.so stubs/device/pty_modem_lines.c -ldl
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48" -name xunit.console.exe)
home=$(mktemp -d)
log=$(mktemp)
status=0
HOME="$home" MONO_IOMAP=all LD_PRELOAD="$top/stubs/device/pty_modem_lines.so" \
    xvfb-run -a -s "-screen 0 1280x900x24" mono "$runner" tests/bin/Debug/net48/Tests.dll -parallel none "$@" | tee "$log" || status=$?
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" | tail -1 |
    while read -r total errors failed skipped; do
        echo "$((total - errors - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
    done
exit $status
