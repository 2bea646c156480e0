#!/bin/bash
# Builds everything and runs the tests under Mono, on an Xvfb display when none is set.
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
export MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit VSTEST_CONNECTION_TIMEOUT=120
if [ -z "${DISPLAY:-}" ]; then
    xvfb-run -a dotnet test Webby.slnx --no-build
else
    dotnet test Webby.slnx --no-build
fi
