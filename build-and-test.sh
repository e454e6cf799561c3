#!/usr/bin/env bash
# Builds every project (Midarel.slnx) and runs the xunit tests under Mono, with the controller stand-in
# (stubs/controller) started for them and stopped after. The address search test runs inside the network
# namespaces of stubs/controller/search-net.sh, so its multicast never leaves them. The tests run one at a time (the
# windows of Mono's WinForms and the SSH sessions are not shared between threads); a run still going after 15 minutes
# prints its threads' stacks (SIGQUIT) and is ended a minute later, as a failure.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Midarel.slnx -c Release -nologo -v q
export CONTROLLER_RUN="$(mktemp -d)"
trap 'bash stubs/controller/start.sh stop; bash stubs/controller/search-net.sh down' EXIT
bash stubs/controller/start.sh
bash stubs/controller/search-net.sh up
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
xunit=(timeout -s QUIT -k 60 900 mono "$runner")
status=0 passed=0 failed=0
run_tests() {
  "$@" | tee /tmp/xunit-run.log || status=1
  read -r total errors fail <<<"$(sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/xunit-run.log | tail -1)"
  passed=$((passed + ${total:-0} - ${fail:-0} - ${errors:-0})); failed=$((failed + ${fail:-0} + ${errors:-0}))
  [ -n "${total:-}" ] || failed=$((failed + 1))  # a run that ended without its summary
}
for dll in tests/*/bin/Release/*.Tests.dll; do
  run_tests xvfb-run -a "${xunit[@]}" "$dll" -noshadow -parallel none -notrait Network=namespace
done
run_tests bash stubs/controller/search-net.sh run "${xunit[@]}" tests/MidarelSCS.Tests/bin/Release/MidarelSCS.Tests.dll -noshadow -parallel none -trait Network=namespace
echo "$passed passed, $failed failed"
exit $status
