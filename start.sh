#!/usr/bin/env bash
# Starts H2482KC on the current DISPLAY, or under Xvfb where none is set.
set -e
cd "$(dirname "$0")"
./setup.sh
dotnet build src/H2482KC.vbproj -nologo -v q
cd src/bin/Debug/net48
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then
    exec mono H2482KC.exe
else
    exec xvfb-run -a -s "-screen 0 1280x1024x24" mono H2482KC.exe
fi
