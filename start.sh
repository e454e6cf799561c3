#!/usr/bin/env bash
# Builds the program if needed and starts it under Mono (in a virtual X display when there is none).
# Arguments are passed to the program, e.g. /nosplash.
set -euo pipefail
cd "$(dirname "$0")"
[ -f 002_MidarelSCS/src/bin/Release/Midarel.SCS.exe ] || dotnet build Midarel.slnx -c Release -nologo -v q
cd 002_MidarelSCS/src/bin/Release
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono Midarel.SCS.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x900x24" mono Midarel.SCS.exe "$@"
