#!/bin/bash
# Installs what is missing (Debian's Mono, Xvfb, gcc and minIni; NuGet packages), builds the
# program and its tests, and runs the tests under Mono in a virtual display.
set -euo pipefail
cd "$(dirname "$0")/.."
if ! command -v mono >/dev/null || ! command -v xvfb-run >/dev/null || ! command -v gcc >/dev/null || [ ! -f /usr/include/minIni.h ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-complete xvfb xauth gcc libminini-dev >/dev/null
fi
dotnet build tests/CrypKeyManagement.Tests/CrypKeyManagement.Tests.vbproj -nologo -v quiet
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
status=0
MONO_IOMAP=all timeout 900 xvfb-run -a mono "$runner" tests/CrypKeyManagement.Tests/bin/Debug/net48/CrypKeyManagement.Tests.dll \
    -parallel none -noshadow | tee /tmp/crypkey-tests.log || status=$?
# The runner's "Total: N, Errors: E, Failed: F, Skipped: S" as "P passed, F failed".
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' /tmp/crypkey-tests.log |
    while read -r total errors failed skipped; do
        echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed, $skipped skipped"
    done
exit $status
