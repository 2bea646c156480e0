#!/bin/bash
# Stand-in for the maker's servers: serves latestwebby.xml and the built Webby.exe (as the
# download) on 127.0.0.1:8123. start.sh points Webby's requests at it with http_proxy.
# bash serve.sh [VERSION]: VERSION replaces the served <version> (default: the file's own).
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
site="$here/bin/site"
mkdir -p "$site"
cp "$here/../../Webby/src/bin/Debug/net48/Webby.exe" "$site/Webby.exe"
if [ -n "${1:-}" ]; then
    sed "s#<version>.*</version>#<version>$1</version>#" "$here/latestwebby.xml" > "$site/latestwebby.xml"
else
    cp "$here/latestwebby.xml" "$site/latestwebby.xml"
fi
exec mono "$here/bin/Debug/net48/UpdateServer.exe" "$site" 8123
