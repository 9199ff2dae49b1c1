#!/usr/bin/env bash
# Starts the API host's stand-in (ApiHost.vb) in the background on 127.0.0.1:PORT, serving FOLDER, and
# returns once it listens; its pid is in build/api-host/pid. On first use it makes a local CA and a
# certificate for the host with openssl; each time it has Mono trust that CA. Each CA has a subject of
# its own, since Mono's store files certificates by subject and cert-sync drops the ones it is not given.
# Usage: bash stubs/ApiHost/start.sh PORT FOLDER
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
out="$here/../../build/api-host"
mkdir -p "$out"
if [ ! -f "$out/host.pfx" ]; then
    openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/CN=API host stand-in CA $(openssl rand -hex 8)" -keyout "$out/ca.key" -out "$out/ca.crt"
    openssl req -newkey rsa:2048 -nodes -subj "/CN=api.soundcloud.com" -keyout "$out/host.key" -out "$out/host.csr"
    printf 'subjectAltName=DNS:api.soundcloud.com\n' > "$out/host.ext"
    openssl x509 -req -in "$out/host.csr" -CA "$out/ca.crt" -CAkey "$out/ca.key" -CAcreateserial -days 3650 -extfile "$out/host.ext" -out "$out/host.crt"
    openssl pkcs12 -export -inkey "$out/host.key" -in "$out/host.crt" -out "$out/host.pfx" -passout pass: -certpbe PBE-SHA1-3DES -keypbe PBE-SHA1-3DES -macalg sha1
fi
cert-sync --user "$out/ca.crt" >/dev/null
dotnet build "$here/ApiHost.vbproj" -o "$out/bin" >/dev/null
mono "$out/bin/ApiHost.exe" "$1" "$2" "$out/host.pfx" &
echo $! > "$out/pid"
until (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; do
    kill -0 "$(cat "$out/pid")" || { echo "The API host stand-in did not start." >&2; exit 1; }
    sleep 0.5
done
