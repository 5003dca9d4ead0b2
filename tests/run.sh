#!/usr/bin/env bash
# Builds the program, the stand-ins and the tests, starts the stand-ins (stubs/start.sh), runs the tests
# under Xvfb with xunit's console runner on Mono, and prints "N passed, N failed".
cd "$(dirname "$0")/.." || exit 1
dotnet build -v q tests/RenamingTool.Tests/RenamingTool.Tests.vbproj || exit 1
. stubs/start.sh
trap 'kill $(cat .run/server.pid .run/kdc.pid) 2>/dev/null' EXIT
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
xvfb-run -a mono "$runner" tests/RenamingTool.Tests/bin/Debug/net48/RenamingTool.Tests.dll -parallel none -noshadow 2>/dev/null | tee .run/tests.log
summary=$(grep -o "Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*" .run/tests.log)
read -r total errors failed skipped <<< "$(echo "$summary" | grep -o "[0-9]*" | tr '\n' ' ')"
[ -n "$total" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - errors - failed - skipped)) passed, $((failed + errors)) failed, $skipped skipped"
[ "$((failed + errors))" = 0 ] && [ "$total" -gt 0 ]
