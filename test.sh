#!/bin/bash
# Builds everything and runs the tests under Mono, on an Xvfb display of its own when none is set.
set -euo pipefail
cd "$(dirname "$0")"
bash build.sh
# The tests keep their settings (Mono's registry, the user's and the machine's), favourites and cache
# in a home of their own.
# The test host runs from another folder: the native coredll stand-in is found on the library path.
export DOTNET_CLI_HOME="${DOTNET_CLI_HOME:-$HOME}" HOME="$(mktemp -d)"
export MONO_REGISTRY_PATH="$HOME/registry"
export LD_LIBRARY_PATH="$PWD/Webby/tests/bin/Debug/net48" MONO_IOMAP=all MONO_BROWSER_ENGINE=webkit VSTEST_CONNECTION_TIMEOUT=120
if [ -z "${DISPLAY:-}" ]; then
    # Xvfb writes its display number once it accepts connections.
    Xvfb -displayfd 3 -screen 0 800x600x24 -nolisten tcp 3> "$HOME/display" 2> "$HOME/xvfb.log" &
    xvfb=$!
    trap 'kill $xvfb' EXIT
    while [ ! -s "$HOME/display" ]; do sleep 0.1; done
    export DISPLAY=":$(cat "$HOME/display")"
fi
dotnet test Webby.slnx --no-build
