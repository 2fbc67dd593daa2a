#!/usr/bin/env bash
# Builds the WinDriverApi stand-in (see WinDriverApi.c) as bin/libWinDriverApi.so; the driver
# setup wizard (017_Bridalio) copies it beside BxDriverSetup.exe when it builds.
set -euo pipefail
cd "$(dirname "$0")"
mkdir -p bin
gcc -shared -fPIC -O2 -Wall -o bin/libWinDriverApi.so WinDriverApi.c
