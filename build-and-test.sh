#!/usr/bin/env bash
# Builds every project (Midarel.slnx) and runs the xunit tests under Mono, with the controller stand-in
# (stubs/controller) started for them and stopped after. The address search test runs inside the network
# namespaces of stubs/controller/search-net.sh, so its multicast never leaves them.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Midarel.slnx -c Release -nologo -v q
export CONTROLLER_RUN="$(mktemp -d)"
trap 'bash stubs/controller/start.sh stop; bash stubs/controller/search-net.sh down' EXIT
bash stubs/controller/start.sh
bash stubs/controller/search-net.sh up
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
status=0 passed=0 failed=0
run_tests() {
  "$@" | tee /tmp/xunit-run.log || status=1
  read -r total errors fail <<<"$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/xunit-run.log | tail -1)"
  passed=$((passed + ${total:-0} - ${fail:-0} - ${errors:-0})); failed=$((failed + ${fail:-0} + ${errors:-0}))
}
for dll in tests/*/bin/Release/*.Tests.dll; do
  run_tests xvfb-run -a mono "$runner" "$dll" -noshadow -notrait Network=namespace
done
run_tests bash stubs/controller/search-net.sh run mono "$runner" tests/MidarelSCS.Tests/bin/Release/MidarelSCS.Tests.dll -noshadow -trait Network=namespace
echo "$passed passed, $failed failed"
exit $status
