#!/usr/bin/env bash
# Builds the SiUtil stand-in (siutil.c) into bin/libSiUtil.so with gcc, only when the source is
# newer. Called by SiUtil.targets before a consumer builds.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p bin
if [ ! -f bin/libSiUtil.so ] || [ siutil.c -nt bin/libSiUtil.so ]; then
    tmp=$(mktemp bin/.libSiUtil.XXXXXX)
    gcc -shared -fPIC -O2 -Wall -Wno-unused-parameter -o "$tmp" siutil.c
    chmod 755 "$tmp"
    mv -f "$tmp" bin/libSiUtil.so
fi
