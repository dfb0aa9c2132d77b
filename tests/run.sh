#!/usr/bin/env bash
# Builds everything, then runs the VB tests under Mono (xunit.runner.console) in a virtual display.
# Ends with the line "N passed, N failed"; exits non-zero when the build or a test fails.
set -uo pipefail
cd "$(dirname "$0")/.."
dotnet build Gea.slnx -v q -nologo || exit 1
# The runner is copied beside the tests: the code opens its databases from the entry assembly's folder.
out=tests/Gea.Tests/bin/Debug/net48
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net472/* "$out"/
log=$(mktemp)
home=$(mktemp -d)   # a fresh user folder ($HOME/Software ZENVOZO under Mono) for each run
HOME="$home" MONO_IOMAP=all xvfb-run -a mono "$out/xunit.console.exe" "$out/Gea.Tests.dll" -noappdomain "$@" 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
sum=$(grep -E "Total: [0-9]+" "$log" | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$sum")
failed=$(( $(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$sum") + $(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$sum") ))
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$sum")
echo "$(( ${total:-0} - failed - ${skipped:-0} )) passed, $failed failed"
rm -rf "$log" "$home"
[ "$rc" -eq 0 ] && [ -n "$sum" ]
