#!/usr/bin/env bash
# Builds everything, makes sure the stand-ins run (stubs/start.sh --services), and runs all tests under Mono
# on the stand-ins' display; ends with a line "N passed, N failed".
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
cd "$root"
dotnet build ERSBerlin.sln -nologo -v q || exit 1
export DISPLAY=${DISPLAY:-:99}
bash stubs/start.sh --services || exit 1
export MONO_IOMAP=all http_proxy=http://127.0.0.1:18089 ERS_STANDINS=${ERS_STANDINS:-/tmp/ersberlin-standins}
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mono "$runner" tests/bin/Debug/net48/Tests.exe -parallel none -noshadow -nologo | tee /tmp/ersberlin-tests.log
status=${PIPESTATUS[0]}
summary=$(grep -E "Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+" /tmp/ersberlin-tests.log | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<< "$summary")
errors=$(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<< "$summary")
failed=$(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<< "$summary")
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<< "$summary")
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
echo "$((total - failed - skipped)) passed, $((failed + errors)) failed"
exit "$status"
