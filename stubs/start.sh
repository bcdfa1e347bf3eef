#!/usr/bin/env bash
# Starts the stand-in sign (stubs/TitanSign) behind a pseudo-terminal, then TitanManager against
# it. Type the port path it prints into the program's port box. Without a display it starts Xvfb
# (and openbox, so that dialogs get activated) on its own. Build first: see the README.
set -euo pipefail
stubs=$(cd "$(dirname "$0")" && pwd)
port=${TITAN_PORT:-/tmp/ttyTITAN}
state=${TITAN_STATE:-/tmp/titan-sign.vmp}
[ -f "$state" ] || cp "$stubs/TitanSign/sign.vmp" "$state"
[ -f "$stubs/bin/libGdi32.so" ] || "$stubs/build-native.sh"
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:${TITAN_DISPLAY:-77}
  Xvfb "$DISPLAY" -screen 0 1280x1024x24 >/dev/null 2>&1 &
  sleep 1
  openbox >/dev/null 2>&1 &
fi
socat pty,raw,echo=0,link="$port" EXEC:"mono $stubs/TitanSign/bin/Debug/net48/TitanSign.exe $state" 2>>"${TITAN_SIGN_LOG:-/tmp/titan-sign.log}" &
sign=$!
trap 'kill $sign 2>/dev/null' EXIT
sleep 1
echo "Stand-in sign on $port (state $state, what it shows goes to ${TITAN_SIGN_LOG:-/tmp/titan-sign.log})"
cd "$stubs/../TitanManager/src/bin/Debug/net48"
LD_PRELOAD=$stubs/bin/libmodemlines.so LD_LIBRARY_PATH=$stubs/bin${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH} mono TitanManager.exe "$@"
