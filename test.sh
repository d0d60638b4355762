#!/bin/bash
# Builds both parts, then runs each part's tests with xunit's console runner from the tests' own build folder, so that
# Application.StartupPath is the folder that holds the program's files. Prints "N passed, N failed".
cd "$(dirname "$0")"
dotnet build CNC.slnx || exit 1
export MONO_IOMAP=all
passed=0; failed=0
for t in 001_MachiningEstimate/tests/bin/Debug/net48/MachiningEstimate.Tests.dll 002_SIMULCNC/tests/bin/Debug/net48/SIMULCNC.Tests.dll; do
    d=$(dirname "$t")
    rm -f "$d/results.xml"
    xvfb-run -a mono "$d/xunit.console.exe" "$t" -noappdomain -xml "$d/results.xml"
    p=$(grep -o 'passed="[0-9]*"' "$d/results.xml" | head -1 | tr -dc 0-9)
    f=$(grep -o ' total="[0-9]*"' "$d/results.xml" | head -1 | tr -dc 0-9)
    passed=$((passed + ${p:-0})); failed=$((failed + ${f:-1} - ${p:-0}))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ]
