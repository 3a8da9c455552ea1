#!/usr/bin/env bash
# Builds the kernel32 ini-read stand-in (libbnkernel32.so) with gcc.
set -euo pipefail
cd "$(dirname "$0")"
command -v gcc >/dev/null || { apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq gcc >/dev/null; }
mkdir -p bin
gcc -shared -fPIC -O2 -o "bin/libbnkernel32.so.$$" kernel32.c
mv -f "bin/libbnkernel32.so.$$" bin/libbnkernel32.so
