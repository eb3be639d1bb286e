#!/bin/bash
# Starts the jukebox in the current folder, which holds "c:\pictures", optionally "f:\music", and
# "covers", with the album-art stand-in answering the program's web addresses.
set -e
here="$(cd "$(dirname "$0")" && pwd)"
port="${ART_PORT:-8642}"
dotnet build -v q "$here/src" >/dev/null
dotnet build -v q "$here/stubs/ArtSite" >/dev/null
mono "$here/stubs/ArtSite/bin/Debug/net48/ArtSite.exe" covers "$port" &
trap "kill $!" EXIT
sleep 1
http_proxy="http://127.0.0.1:$port" mono "$here/src/bin/Debug/net48/mp3TV.exe"
