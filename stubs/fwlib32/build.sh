#!/bin/sh
# Builds the FWLIB32.DLL stand-in (fwlib32.c) as libfwlib32.so, here and, when a folder is
# given, also into it (the folder BraveBex.dll and BraveBex.dll.config are run from).
set -e
cd "$(dirname "$0")"
cc -shared -fPIC -O2 -Wall -Wno-format-truncation -o libfwlib32.so fwlib32.c
for d in "$@"; do mkdir -p "$d"; cp libfwlib32.so "$d/"; done
