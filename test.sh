#!/usr/bin/env bash
# Builds the program, its stand-ins and its tests, then runs the tests under Mono on a virtual display.
# Ends with the line "N passed, N failed".
set -eu
cd "$(dirname "$0")"
dotnet build tests/JalriLin.Tests.vbproj -v q -nologo
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner" -name nunit3-console.exe | sort | tail -n 1)
mkdir -p tests/bin/results
set +e
# A fresh home folder: the program keeps its settings (~/.mono/registry) and its data folder there.
HOME=$(mktemp -d) MONO_IOMAP=all xvfb-run -a mono "$runner" tests/bin/Debug/net48/JalriLin.Tests.dll --noheader \
    --work=tests/bin/results --inprocess "$@"
code=$?
set -e
result=tests/bin/results/TestResult.xml
[ -f "$result" ] || { echo "0 passed, 1 failed"; exit 1; }
passed=$(grep -o '<test-run [^>]*' "$result" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*')
failed=$(grep -o '<test-run [^>]*' "$result" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*')
echo "$passed passed, $failed failed"
[ "$code" -eq 0 ] && [ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
