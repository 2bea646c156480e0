#!/bin/bash
# Builds Webby and starts it under Mono with the stand-ins in place, on an Xvfb display with a
# small window manager (a window is activated only through one) when no display is set.
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
export PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit
# The maker's servers are reached through the update server stand-in (stubs/update-server).
export http_proxy="${http_proxy:-http://127.0.0.1:8123}" no_proxy="${no_proxy:-127.0.0.1,localhost}"
cd Webby/src/bin/Debug/net48
if [ -z "${DISPLAY:-}" ]; then
    exec xvfb-run -a sh -c 'matchbox-window-manager -use_titlebar no & exec mono Webby.exe "$@"' sh "$@"
else
    exec mono Webby.exe "$@"
fi
