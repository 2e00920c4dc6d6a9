#!/usr/bin/env bash
# Builds the whole solution and runs the xunit tests under Mono (Xvfb for the Forms).
set -o pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
. ./stubs/env.sh 2>/dev/null
dotnet build iMinilog.sln -nologo -v q || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
log=$(mktemp)
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/iMinilog.Tests/bin/Debug/iMinilog.Tests.dll -noshadow -parallel none "$@" 2>&1 | tee "$log"
rc=$?
total=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -1)
t=$(echo "$total" | sed -E 's/Total: ([0-9]+).*/\1/'); e=$(echo "$total" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
f=$(echo "$total" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); s=$(echo "$total" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
rm -f "$log"
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$((t - f - s)) passed, $((f + e)) failed"
[ "$rc" -eq 0 ] && [ "$((f + e))" -eq 0 ]
