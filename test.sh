#!/usr/bin/env bash
# Builds the plug-in, its stand-ins, the example and the tests, then runs the tests under Mono in Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/Table.Tests.vbproj -nologo -v q
dotnet build example/TableHost.vbproj -nologo -v q
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
log=$(mktemp)
cd tests/bin/Debug/net48
status=0
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" Table.Tests.dll -parallel none | tee "$log" || status=$?
# The runner's summary as a plain closing line.
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" |
    awk '{ print $1 - $3 - $4 " passed, " $2 + $3 " failed" }'
exit $status
