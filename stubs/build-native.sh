#!/usr/bin/env bash
# Builds the native stand-ins in stubs/ into stubs/bin: libGdi32.so and libKernel32.so (found by
# Mono through LD_LIBRARY_PATH) and libmodemlines.so (LD_PRELOAD, only against the stand-in sign).
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p bin
cc -shared -fPIC -O2 -o bin/libKernel32.so kernel32.c
cc -shared -fPIC -O2 -o bin/libmodemlines.so modemlines.c -ldl
cc -shared -fPIC -O2 -o bin/libGdi32.so gdi32.c $(pkg-config --cflags --libs pangocairo pangoft2 freetype2)
