#!/usr/bin/env bash
# Starts the program with the API host's stand-in (stubs/ApiHost) serving FOLDER through http_proxy,
# and the file manager's stand-in (stubs/explorer.exe) on PATH.
# Usage: bash start.sh FOLDER [PORT]
set -euo pipefail
cd "$(dirname "$0")"
port="${2:-8089}"
dotnet build src/App.vbproj -o build/app >/dev/null
bash stubs/ApiHost/start.sh "$port" "$1"
trap 'kill "$(cat build/api-host/pid)"' EXIT
http_proxy="http://127.0.0.1:$port" MONO_IOMAP=all PATH="$PWD/stubs:$PATH" mono build/app/App.exe
