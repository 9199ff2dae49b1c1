#!/usr/bin/env bash
# Installs what this machine lacks, builds the program and its tests, starts the API host's stand-in
# and runs all tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
packages="mono-complete xvfb ca-certificates-mono"
command -v mono >/dev/null && command -v Xvfb >/dev/null && command -v cert-sync >/dev/null ||
    { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $packages; }
dotnet build tests/Tests.vbproj -o build/tests
# The API host's stand-in serves a folder in which the tests make their accounts.
# The folder dialog's root, Desktop, is a folder of the run's own, in which the tests download.
export API_HOST_FOLDER="$(mktemp -d)" XDG_DESKTOP_DIR="$(mktemp -d)" MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
bash stubs/ApiHost/start.sh 8090 "$API_HOST_FOLDER"
# Xvfb picks a free display and writes its number once it takes connections.
rm -f build/tests/display
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3> build/tests/display &
xvfb=$!
trap 'kill "$(cat build/api-host/pid)" $xvfb; rm -rf "$API_HOST_FOLDER" "$XDG_DESKTOP_DIR"' EXIT
until [ -s build/tests/display ]; do sleep 0.1; done
export http_proxy=http://127.0.0.1:8090 DISPLAY=":$(cat build/tests/display)"
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
set +e
mono "$runner" build/tests/Tests.dll -parallel none | tee build/tests/result.txt
status=${PIPESTATUS[0]}
# The plain closing line: "N passed, N failed", from xunit's summary.
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' build/tests/result.txt |
    while read -r total errors failed skipped; do echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"; done
exit $status
