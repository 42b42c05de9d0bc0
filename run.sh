#!/usr/bin/env bash
# Starts ElviLin.exe under Mono from its build folder; under Xvfb with a window manager when there
# is no display.
set -euo pipefail
cd "$(dirname "$0")/001_ElviLin/src/bin/Debug/net48"
export MONO_IOMAP=all LANG=C
if [ -n "${DISPLAY:-}" ]; then exec mono ElviLin.exe "$@"; fi
# Under Mono a form is activated (FrmMain.OnActivated shows the login) only by a window manager
# that reports the active window, so the Xvfb gets one.
exec xvfb-run -a -s "-screen 0 1280x1024x24" sh -c 'matchbox-window-manager -use_titlebar no & exec mono ElviLin.exe "$@"' sh "$@"
