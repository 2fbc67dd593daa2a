#!/usr/bin/env bash
# Builds the kernel32/ezusb stand-in (kernel32ezusb.c) into bin/libkernel32ezusb.so with gcc,
# only when the source is newer. Called by Kernel32Ezusb.targets before a consumer builds.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p bin
if [ ! -f bin/libkernel32ezusb.so ] || [ kernel32ezusb.c -nt bin/libkernel32ezusb.so ]; then
    tmp=$(mktemp bin/.libkernel32ezusb.XXXXXX)
    gcc -shared -fPIC -O2 -Wall -Wno-unused-parameter -o "$tmp" kernel32ezusb.c
    chmod 755 "$tmp"
    mv -f "$tmp" bin/libkernel32ezusb.so
fi
