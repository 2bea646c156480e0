#!/bin/bash
# Builds Webby and starts it under Mono with the stand-ins in place, on an Xvfb display when
# none is set.
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
export PATH="$PWD/stubs/bin:$PATH" MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit
cd 001_Webby/src/bin/Debug/net48
if [ -z "${DISPLAY:-}" ]; then
    exec xvfb-run -a mono Webby.exe "$@"
else
    exec mono Webby.exe "$@"
fi
