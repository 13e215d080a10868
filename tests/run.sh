#!/usr/bin/env bash
# Builds the program and its tests, runs the tests under Mono and Xvfb, and ends with "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests/PelsaNix.Tests.vbproj -c Release -nologo -v q || exit 1
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xml="$(mktemp)"
xvfb-run -a mono "$runner" tests/bin/Release/net48/PelsaNix.Tests.dll -noshadow -xml "$xml" | LC_ALL=C sed 's/\xef\xbb\xbf//g'
rc=${PIPESTATUS[0]}
passed=$(grep -o '<assembly [^>]* passed="[0-9]*"' "$xml" | grep -o 'passed="[0-9]*"' | grep -o '[0-9]*' | paste -sd+ | bc)
failed=$(grep -o '<assembly [^>]* failed="[0-9]*"' "$xml" | grep -o 'failed="[0-9]*"' | grep -o '[0-9]*' | paste -sd+ | bc)
echo "${passed:-0} passed, ${failed:-0} failed"
exit $rc
