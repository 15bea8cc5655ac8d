#!/usr/bin/env bash
# Builds the program, its stand-ins and its tests, then runs the tests under Mono on a virtual display,
# each test class in its own process and fresh home folder (the program keeps its settings in
# ~/.mono/registry and its data folder in the home folder, and its forms are shared default instances).
# Arguments are handed to the NUnit console runner. Ends with the line "N passed, N failed".
set -eu
cd "$(dirname "$0")"
dotnet build tests/JalriLin.Tests.vbproj -v q -nologo
runner=$(find "${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner" -name nunit3-console.exe | sort | tail -n 1)
results=tests/bin/results
rm -rf "$results" && mkdir -p "$results"
passed=0 failed=0
for class in $(grep -l '<Test>' tests/*.vb | xargs grep -ho '^Public Class [A-Za-z0-9_]*' | cut -d' ' -f3 | sort); do
    HOME=$(mktemp -d) MONO_IOMAP=all timeout 600 xvfb-run -a mono "$runner" tests/bin/Debug/net48/JalriLin.Tests.dll \
        --noheader --inprocess --where "class == JalriLin.Tests.$class" --work="$results" --result="$class.xml" "$@" \
        > "$results/$class.log" 2>&1 || true
    run=$(grep -so '<test-run [^>]*' "$results/$class.xml" || true)
    p=$(echo "$run" | grep -o ' passed="[0-9]*"' | grep -o '[0-9]*' || true)
    f=$(echo "$run" | grep -o ' failed="[0-9]*"' | grep -o '[0-9]*' || true)
    if [ -z "$p" ]; then p=0; f=1; fi  # no result: the run crashed or hung
    echo "$class: $p passed, $f failed"
    [ "$f" -eq 0 ] || sed -n '/^Errors, Failures and Warnings/,/^Run Settings/p' "$results/$class.log" | head -60
    passed=$((passed + p)) failed=$((failed + f))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$passed" -gt 0 ]
