#!/usr/bin/env bash
# Installs what this machine lacks, builds the program and its tests, and runs all tests under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
packages="mono-complete xvfb xauth ca-certificates-mono"
command -v mono >/dev/null && command -v xvfb-run >/dev/null && command -v cert-sync >/dev/null ||
    { apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $packages; }
dotnet build tests/Tests.vbproj -o build/tests
export MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
set +e
xvfb-run -a mono "$runner" build/tests/Tests.dll -parallel none | tee build/tests/result.txt
status=${PIPESTATUS[0]}
# The plain closing line: "N passed, N failed", from xunit's summary.
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' build/tests/result.txt |
    while read -r total errors failed skipped; do echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"; done
exit $status
