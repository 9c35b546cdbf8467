#!/bin/sh
# Builds the P_LSV2HN.dll stand-in (lsv2.c) as libP_LSV2HN.so, here and, when a folder is given,
# also into it (the folder SYRAVIOComm.dll and SYRAVIOComm.dll.config are run from).
set -e
cd "$(dirname "$0")"
cc -shared -fPIC -O2 -Wall -Wno-format-truncation -o libP_LSV2HN.so lsv2.c
for d in "$@"; do mkdir -p "$d"; cp libP_LSV2HN.so "$d/"; done
