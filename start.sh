#!/usr/bin/env bash
# Builds the program if needed, starts the controller stand-in (stubs/controller, FTP on 127.0.0.1:21), then the
# program under Mono (in a virtual X display when there is none); stops the stand-in when the program exits.
# Arguments are passed to the program, e.g. /nosplash.
set -euo pipefail
cd "$(dirname "$0")"
[ -f Midarel.SCS/bin/Release/Midarel.SCS.exe ] || dotnet build Midarel.slnx -c Release -nologo -v q
bash stubs/controller/start.sh
trap "bash '$PWD/stubs/controller/start.sh' stop" EXIT
cd Midarel.SCS/bin/Release
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono Midarel.SCS.exe "$@"; exit; fi
xvfb-run -a -s "-screen 0 1280x900x24" mono Midarel.SCS.exe "$@"
