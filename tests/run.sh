#!/usr/bin/env bash
# Builds everything and runs the tests under Xvfb; ends with the line "N passed, N failed".
set -e
cd "$(dirname "$0")/.."
./setup.sh
out=tests/bin/Debug/net48
rm -rf "$out/INI"
dotnet build tests/H2482KC.Tests.vbproj -nologo -v q
rm -f "$out/results.xml"
set +e
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" timeout -k 10 900 mono "$out/xunit.console.exe" "$out/H2482KC.Tests.dll" -noshadow -xml "$out/results.xml" "$@"
rc=$?
set -e
[ -f "$out/results.xml" ] || { echo "0 passed, 1 failed (the test run did not finish)"; exit 1; }
passed=$(grep -o ' passed="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
failed=$(grep -o ' failed="[0-9]*"' "$out/results.xml" | head -1 | tr -dc 0-9)
echo "$passed passed, $failed failed"
exit $rc
