#!/usr/bin/env bash
# Builds H0291HO and runs its tests: starts the test database (stubs/db/pg.sh), runs the xunit
# tests under Mono inside a virtual display, and ends with the line "N passed, N failed".
set -uo pipefail
top=$(cd "$(dirname "$0")/.." && pwd)
export H0291HO_DB=${H0291HO_DB:-mate_test}
"$top/stubs/db/pg.sh" start || exit 1
"$top/stubs/db/pg.sh" reset || exit 1
log=$(mktemp)
MONO_IOMAP=all xvfb-run -a dotnet test "$top/tests/H0291HO.Tests.vbproj" 2>&1 | tee "$log"
rc=${PIPESTATUS[0]}
line=$(grep -E "^(Passed|Failed)!" "$log" | tail -n 1)
passed=$(sed -nE 's/.*Passed: +([0-9]+).*/\1/p' <<<"$line")
failed=$(sed -nE 's/.*Failed: +([0-9]+).*/\1/p' <<<"$line")
rm -f "$log"
echo "${passed:-0} passed, ${failed:-0} failed"
[ "$rc" = 0 ] && [ -n "$line" ]
