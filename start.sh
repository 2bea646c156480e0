#!/bin/bash
# Builds Webby and starts it under Mono with the stand-ins in place, on an Xvfb display with a
# small window manager (a window is activated only through one) when no display is set.
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
export PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit
cd 001_Webby/src/bin/Debug/net48
if [ -z "${DISPLAY:-}" ]; then
    exec xvfb-run -a sh -c 'matchbox-window-manager -use_titlebar no & exec mono Webby.exe "$@"' sh "$@"
else
    exec mono Webby.exe "$@"
fi
