#!/usr/bin/env bash
# Builds every project (Midarel.slnx) and runs the xunit tests under Mono.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Midarel.slnx -c Release -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
status=0 passed=0 failed=0
for dll in tests/*/bin/Release/*.Tests.dll; do
  mono "$runner" "$dll" -noshadow | tee /tmp/xunit-run.log || status=1
  read -r total errors fail <<<"$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/xunit-run.log | tail -1)"
  passed=$((passed + ${total:-0} - ${fail:-0} - ${errors:-0})); failed=$((failed + ${fail:-0} + ${errors:-0}))
done
echo "$passed passed, $failed failed"
exit $status
