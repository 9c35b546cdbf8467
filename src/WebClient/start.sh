#!/usr/bin/env bash
# Starts the web client (012) on http://127.0.0.1:8012/ beside a running server: Mono's FastCGI
# host (package mono-fastcgi-server4) on 127.0.0.1:9012 with nginx in front. Build it first:
# dotnet build src/WebClient/WebClient.vbproj. web.config's Server_Shared (relative to this folder)
# names the server's SHARED folder.
cd "$(dirname "$0")"
MONO_IOMAP=all fastcgi-mono-server4 /applications=/:. /socket=tcp:127.0.0.1:9012 &
exec nginx -p "$PWD" -c nginx.conf
