#!/bin/bash
# Builds the program and its tests, runs the tests under Mono on the X display in $DISPLAY, and
# ends with a line "N passed, N failed".
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q -clp:ErrorsOnly tests/LanmeRio.Tests.vbproj
out=tests/bin/Debug/net48
cp -r ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/. "$out"
# The tests keep their settings and registry in a home of their own.
export HOME=$(mktemp -d) MONO_IOMAP=all
set +e
mono "$out/xunit.console.exe" "$out/LanmeRio.Tests.dll" -noappdomain -noshadow "$@" | tee "$HOME/result.txt"
rc=${PIPESTATUS[0]}
total=$(grep -o 'Total: [0-9]*' "$HOME/result.txt" | tail -1 | grep -o '[0-9]*')
failed=$(grep -o 'Failed: [0-9]*' "$HOME/result.txt" | tail -1 | grep -o '[0-9]*')
errors=$(grep -o 'Errors: [0-9]*' "$HOME/result.txt" | tail -1 | grep -o '[0-9]*')
failed=$(( ${failed:-0} + ${errors:-0} ))
echo "$(( ${total:-0} - failed )) passed, $failed failed"
exit $rc
