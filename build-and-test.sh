#!/usr/bin/env bash
# Builds every project and runs all tests under Mono and Xvfb; needs the databases that .ci/databases starts.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
# xunit runs each test on a thread-pool thread, where a program has a UI thread of its own. More pool threads from the
# start keep a socket's completion (the server scan's port probe waits 2 s for one) from queuing behind busy tests.
export MONO_THREADS_PER_CPU=8

for p in 001_CymeLor/tests/Tests.vbproj 002_SSQZConsole/tests/Tests.csproj 001_CymeLor/example/Example.vbproj; do
  dotnet build -nologo -v q "$p"
done

runner="$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
log=$(mktemp)
status=0
xvfb-run -a mono "$runner" \
  001_CymeLor/tests/bin/Debug/net48/CymeLor.Tests.dll \
  002_SSQZConsole/tests/bin/Debug/net48/SSQZConsole.Tests.dll -noshadow 2>&1 | tee "$log" || status=$?
grep -E '\[FAIL\]' "$log" || true
grep -E '^ +\S+ +Total: ' "$log" | sed -E 's/.*Total: *([0-9]+), Errors: *([0-9]+), Failed: *([0-9]+), Skipped: *([0-9]+).*/\1 \2 \3 \4/' |
  awk '{t+=$1; e+=$2; f+=$3; s+=$4} END {printf "tests: %d passed, %d failed, %d skipped\n", t-e-f-s, f+e, s}'
rm -f "$log"
exit $status
