#!/usr/bin/env bash
# Builds everything and runs all tests, starting what they need and stopping it after.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build DTCal.sln -v q -nologo
Xvfb :57 -nolisten tcp >/dev/null 2>&1 &
XVFB=$!
trap 'kill $XVFB 2>/dev/null || true' EXIT
export DISPLAY=:57
status=0
dotnet test tests/DTCalComm.Tests --no-build || status=1
dotnet test tests/DTCalc.Tests --no-build || status=1
exit $status
