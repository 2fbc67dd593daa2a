#!/usr/bin/env bash
# Builds the user32 stand-in (user32.c) into bin/libUser32.so with gcc, only when the source is
# newer. Called by User32.targets before the IDE builds.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p bin
if [ ! -f bin/libUser32.so ] || [ user32.c -nt bin/libUser32.so ]; then
    tmp=$(mktemp bin/.libUser32.XXXXXX)
    gcc -shared -fPIC -O2 -Wall -Wno-unused-parameter -o "$tmp" user32.c
    chmod 755 "$tmp"
    mv -f "$tmp" bin/libUser32.so
fi
