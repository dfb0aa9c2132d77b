#!/usr/bin/env bash
# Builds everything, then runs the VB tests under Mono (xunit.runner.console) in a virtual display.
# Ends with the line "N passed, N failed"; exits non-zero when the build or a test fails.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build Gea.slnx -v q -nologo || exit 1
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
log=$(mktemp)
MONO_IOMAP=all xvfb-run -a mono "$runner" tests/Gea.Tests/bin/Debug/net48/Gea.Tests.dll -noappdomain "$@" 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
sum=$(grep -E "Total: [0-9]+" "$log" | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$sum")
failed=$(( $(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$sum") + $(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$sum") ))
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$sum")
echo "$(( ${total:-0} - failed - ${skipped:-0} )) passed, $failed failed"
rm -f "$log"
[ "$rc" -eq 0 ] && [ -n "$sum" ]
