#!/usr/bin/env bash
# Builds TitanManager, BRARANIX Utilities, the stand-ins and the tests, then runs every test under
# Mono on a private Xvfb display with openbox, against the stand-in sign. Ends with
# "N passed, N failed" and fails when any test fails.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
export TITAN_ROOT=$root
bash "$root/stubs/build-native.sh"
dotnet build "$root/stubs/TitanSign/TitanSign.vbproj" -nologo -v q -clp:ErrorsOnly
dotnet build "$root/tests/TitanTests/TitanTests.vbproj" -nologo -v q -clp:ErrorsOnly
display=:$((90 + RANDOM % 100))
Xvfb "$display" -screen 0 1280x1024x24 >/dev/null 2>&1 &
xvfb=$!
sleep 1
DISPLAY=$display openbox >/dev/null 2>&1 &
wm=$!
trap 'kill $wm $xvfb 2>/dev/null' EXIT
sleep 1
runner=$(ls -d "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48)
log=$(mktemp)
cd "$root/tests/TitanTests/bin/Debug/net48"
DISPLAY=$display LD_PRELOAD=$root/stubs/bin/libmodemlines.so LD_LIBRARY_PATH=$root/stubs/bin \
  mono "$runner/xunit.console.exe" TitanTests.dll -parallel none -noshadow "$@" 2>&1 | tee "$log" || true
summary=$(grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' "$log" | tail -1)
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
read -r total errors failed <<<"$(echo "$summary" | grep -Eo '[0-9]+' | tr '\n' ' ')"
echo "$((total - failed - errors)) passed, $((failed + errors)) failed"
[ "$failed" -eq 0 ] && [ "$errors" -eq 0 ]
