#!/bin/bash
# Builds Webby, its add-on SDK, the stand-ins and the tests, then puts the native coredll
# stand-in and the HTML control stand-in (mono-webkit) beside Webby.exe and beside the tests.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Webby.slnx -nologo -v quiet
for out in Webby/src/bin/Debug/net48 Webby/tests/bin/Debug/net48; do
    gcc -shared -fPIC -Wall -o "$out/libcoredll.so" stubs/coredll/coredll.c
    cp "$out/libcoredll.so" "$out/libCoredll.so"
    cp stubs/mono-webkit/bin/Debug/net48/mono-webkit.dll "$out/"
done
