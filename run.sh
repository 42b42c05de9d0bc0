#!/usr/bin/env bash
# Starts ElviLin.exe under Mono from its build folder; under Xvfb when there is no display.
set -euo pipefail
cd "$(dirname "$0")/001_ElviLin/src/bin/Debug/net48"
export MONO_IOMAP=all LANG=C
if [ -n "${DISPLAY:-}" ]; then exec mono ElviLin.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono ElviLin.exe "$@"
