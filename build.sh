#!/usr/bin/env bash
# Builds every part and runs all tests under Mono (forms need a display: Xvfb).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build ProScript.slnx -nologo -v q
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0
for dll in tests/*/bin/Debug/*.Tests.dll; do
  out=$(timeout 1200 xvfb-run -a mono "$runner" "$dll" -noshadow 2>&1) || true
  echo "$out"
  line=$(echo "$out" | grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" | tail -1)
  [ -n "$line" ] || { echo "no result from $dll"; failed=$((failed + 1)); continue; }
  total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
  bad=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+), Failed: ([0-9]+).*/\1+\2/')
  skipped=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
  failed=$((failed + bad)); passed=$((passed + total - skipped - (bad)))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
