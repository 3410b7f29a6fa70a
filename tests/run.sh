#!/usr/bin/env bash
# Builds the program, the stand-in TerraServer and the tests, starts what the tests need (the
# stand-in server, Xvfb with openbox, CUPS with a PDF printer) and runs the tests.
set -euo pipefail
cd "$(dirname "$0")/.."
port=${TERRASERVER_PORT:-8731}
display=${TEST_DISPLAY:-:57}
dotnet build stubs/TerraServer/TerraServer.vbproj
dotnet build tests/TerraService.Tests/TerraService.Tests.vbproj
pids=()
trap 'for ((i = ${#pids[@]} - 1; i >= 0; i--)); do kill "${pids[i]}" 2>/dev/null || true; done' EXIT
mono stubs/TerraServer/bin/TerraServer.exe "$port" & pids+=($!)
Xvfb "$display" -screen 0 1024x768x24 -nolisten tcp & pids+=($!)
for i in $(seq 50); do [ -e "/tmp/.X11-unix/X${display#:}" ] && break; sleep 0.2; done
DISPLAY=$display openbox >/dev/null 2>&1 & pids+=($!)
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for i in $(seq 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.2; done
lpstat -p PDF >/dev/null 2>&1 || { lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd && lpadmin -d PDF; }
for i in $(seq 50); do (: <"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.2; done
sleep 1
status=0
DISPLAY=$display http_proxy=http://127.0.0.1:$port dotnet test tests/TerraService.Tests/TerraService.Tests.vbproj --no-build 2>&1 | tee /tmp/terraservice-tests.log || status=$?
# The closing line in the plain form: N passed, N failed
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\),.*/\2 passed, \1 failed/p' /tmp/terraservice-tests.log | tail -1
exit $status
