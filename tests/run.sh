#!/usr/bin/env bash
# Builds everything and runs the tests under Xvfb; ends with the line "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
command -v mono >/dev/null && command -v xvfb-run >/dev/null && pg_isready -q -h localhost 2>/dev/null &&
    lpstat -p PDF >/dev/null 2>&1 || ./setup.sh
out=tests/bin/Debug/net48
rm -rf "$out/INI"
dotnet build tests/H2482KC.Tests.vbproj -nologo -v q
set +e
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono "$out/xunit.console.exe" "$out/H2482KC.Tests.dll" -noshadow -xml "$out/results.xml" "$@"
rc=$?
set -e
total=$(grep -o 'total="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
echo "$((total - failed)) passed, $failed failed"
exit $rc
