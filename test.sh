#!/usr/bin/env bash
# Builds the whole solution and runs the xunit tests under Mono (Xvfb for the Forms). Each test class
# runs in a Mono process of its own, since Mono's X11 driver is shared by every window thread of a
# process; a class that runs longer than 5 minutes counts as failed. A class whose process gives no
# result (Mono now and then hangs unloading the test domain after the last test), or whose Xvfb could
# not be opened (seen once), runs once more.
# Arguments go to the xunit runner.
set -o pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
. ./stubs/env.sh 2>/dev/null
dotnet build iMinilog.sln -nologo -v q || exit 1
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
classes=$(grep -ho '^Public Class [A-Za-z]*Tests' tests/iMinilog.Tests/*.vb | sed 's/Public Class /iMinilog.Tests./')
passed=0; failed=0
for c in $classes; do
  log=$(mktemp)
  for try in 1 2; do
    timeout 300 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/iMinilog.Tests/bin/Debug/iMinilog.Tests.dll \
      -noshadow -parallel none -class "$c" "$@" 2>&1 | tee "$log"
    rc=$?
    total=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$log" | tail -1)
    [ -n "$total" ] && ! grep -q "Could not open display" "$log" && break
  done
  rm -f "$log"
  if [ -z "$total" ]; then echo "$c: no result (exit $rc)"; failed=$((failed + 1)); continue; fi
  t=$(echo "$total" | sed -E 's/Total: ([0-9]+).*/\1/'); e=$(echo "$total" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
  f=$(echo "$total" | sed -E 's/.*Failed: ([0-9]+).*/\1/'); s=$(echo "$total" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  passed=$((passed + t - f - s)); failed=$((failed + f + e))
  [ "$rc" -eq 0 ] || [ "$((f + e))" -gt 0 ] || failed=$((failed + 1))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
