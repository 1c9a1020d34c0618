#!/bin/bash
# Builds every part of the suite and runs the tests under a virtual X display.
set -e
cd "$(dirname "$0")"
dotnet build Suite.sln -nologo -v q

runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe
log=$(mktemp)
export MONO_IOMAP=all
xvfb-run -a mono "$runner" tests/bin/Tests.dll -noappdomain -parallel none "$@" | tee "$log"
summary=$(grep -E '^=== TEST EXECUTION SUMMARY|Total: [0-9]+' "$log" | tail -1)
total=$(echo "$summary" | sed -E 's/.*Total: ([0-9]+).*/\1/')
failed=$(echo "$summary" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
skipped=$(echo "$summary" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
echo "$((total - failed - skipped)) passed, $failed failed"
[ "$failed" = 0 ] && [ "$total" -gt 0 ]
