#!/bin/bash
# Builds the program and its tests, starts the stand-ins the tests talk to (stubs/), runs the
# tests under a virtual display, then ends the stand-ins by their PIDs. Exit code: the tests'.
set -u
cd "$(dirname "$0")/.."
top=$PWD
dotnet build tests/Tests.vbproj -nologo -v q || exit 1
out=$top/tests/bin/Debug/net48
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
gcc -shared -fPIC -o "$out/pty_modem.so" stubs/pty_modem.c -ldl || exit 1
site=$(mktemp -d)
cp stubs/site/version.json "$site/"
pids=()
/usr/bin/python3 stubs/modbus_slave.py tcp 5020 >/dev/null 2>&1 & pids+=($!)
python3 -m http.server --bind 127.0.0.1 8765 --directory "$site" >/dev/null 2>&1 & pids+=($!)
# COM3 is served by the RTU slave; COM4's other end, RAW4, is left to the tests.
socat pty,link="$out/COM3",raw,echo=0 pty,link="$out/SLAVE3",raw,echo=0 & pids+=($!)
socat pty,link="$out/COM4",raw,echo=0 pty,link="$out/RAW4",raw,echo=0 & pids+=($!)
sleep 1
/usr/bin/python3 stubs/modbus_slave.py rtu "$out/SLAVE3" >/dev/null 2>&1 & pids+=($!)
sleep 2
# -noreset: Mono connects to the display twice at its start, and a server that resets when the
# first connection closes refuses the second for a while. -noappdomain: unloading the tests'
# application domain aborts Mono's timer thread and can hang the runner at its end.
SITE_DIR=$site xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" env LD_PRELOAD="$out/pty_modem.so" mono \
  "$runner" "$out/Tests.dll" -parallel none -noappdomain "$@" | tee "$site/log"
status=${PIPESTATUS[0]}
read -r total errors failed skipped <<< "$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' "$site/log" | grep -o '[0-9]*' | tr '\n' ' ')"
echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
kill "${pids[@]}" 2>/dev/null
rm -rf "$site"
exit $status
