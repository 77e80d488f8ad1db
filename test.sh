#!/usr/bin/env bash
# Builds both parts, their stand-ins and tests, then runs every test assembly under Mono, with
# windows on a virtual X display (Xvfb). The last line reads "N passed, N failed".
set -u
cd "$(dirname "$0")"
dotnet build ALVEDOR.slnx -nologo -v q || { echo "0 passed, 1 failed"; exit 1; }
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
out=$(mktemp)
MONO_IOMAP=all xvfb-run -a mono "$runner" --noresult --workers=1 */tests/bin/Debug/net48/*.Tests.dll 2>&1 | tee "$out"
line=$(grep -m1 "Test Count:" "$out")
passed=$(echo "$line" | sed -E 's/.*Passed: ([0-9]+).*/\1/')
failed=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
[ -n "$line" ] || { passed=0; failed=1; }
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
