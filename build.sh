#!/usr/bin/env bash
# Builds everything (the native dausupport stand-in, then the solution) and runs all the tests
# under Mono and Xvfb. Prints "N passed, N failed" from the test summary.
set -euo pipefail
cd "$(dirname "$0")"
g++ -O2 -shared -fPIC -o stubs/dausupport/libdausupport.so stubs/dausupport/dausupport.cpp -lpolyclipping
dotnet build RenteZa.sln -c Release -nologo -v q
export MONO_IOMAP=all
runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
cd tests/bin/Release/net48
set +e
timeout 1800 xvfb-run -a mono "$runner" Tests.dll -noshadow 2>&1 | grep --line-buffered -v '^SendMessage' | tee /tmp/xunit-summary.txt
rc=${PIPESTATUS[0]}
set -e
line=$(grep -E 'Tests +Total:' /tmp/xunit-summary.txt | tail -1)
total=$(sed -E 's/.*Total: ([0-9]+).*/\1/' <<<"$line")
failed=$(( $(sed -E 's/.*Errors: ([0-9]+).*/\1/' <<<"$line") + $(sed -E 's/.*Failed: ([0-9]+).*/\1/' <<<"$line") ))
skipped=$(sed -E 's/.*Skipped: ([0-9]+).*/\1/' <<<"$line")
echo "$(( total - failed - skipped )) passed, $failed failed, $skipped skipped"
exit "$rc"
