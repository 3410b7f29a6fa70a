#!/usr/bin/env bash
# Starts the program against the stand-in TerraServer of stubs/. Where there is no screen (no
# DISPLAY), it first starts Xvfb with openbox on :58; see it with DISPLAY=:58 import -window root shot.png
set -euo pipefail
cd "$(dirname "$0")"
port=${TERRASERVER_PORT:-8731}
dotnet build stubs/TerraServer/TerraServer.vbproj
pids=()
trap 'for ((i = ${#pids[@]} - 1; i >= 0; i--)); do kill "${pids[i]}" 2>/dev/null || true; done' EXIT
mono stubs/TerraServer/bin/TerraServer.exe "$port" & pids+=($!)
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:58
  Xvfb "$DISPLAY" -screen 0 1024x768x24 -nolisten tcp & pids+=($!)
  for i in $(seq 50); do [ -e /tmp/.X11-unix/X58 ] && break; sleep 0.2; done
  openbox >/dev/null 2>&1 & pids+=($!)
fi
for i in $(seq 50); do (: <"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break; sleep 0.2; done
http_proxy=http://127.0.0.1:$port mono 002_TerraService/src/bin/Debug/net48/TerraService.exe
