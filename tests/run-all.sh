#!/usr/bin/env bash
# Builds everything and runs all tests, starting what they need and stopping it after:
# an X server for the dialog and the SQL Server stand-in on a fresh database file. The DTCalComm
# tests start the instrument stand-in on pty pairs themselves, with the modem-line preload library.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build DTCal.sln -v q -nologo -clp:ErrorsOnly
gcc -shared -fPIC -o stubs/ptymodem/libptymodem.so stubs/ptymodem/ptymodem.c -ldl
work=$(mktemp -d)
Xvfb :57 -nolisten tcp >/dev/null 2>&1 &
pids=$!
mono stubs/SqlServerStub/bin/Debug/net48/SqlServerStub.exe --file "$work/DTDATA.db" > "$work/sql.log" 2>&1 &
pids="$pids $!"
trap 'kill $pids 2>/dev/null || true; rm -rf "$work"' EXIT
export DISPLAY=:57
sleep 2
status=0
LD_PRELOAD=$PWD/stubs/ptymodem/libptymodem.so dotnet test tests/DTCalComm.Tests --no-build | tee "$work/results" || status=1
dotnet test tests/DTCalc.Tests --no-build | tee -a "$work/results" || status=1
sed -n 's/.*Failed: *\([0-9]*\), Passed: *\([0-9]*\),.*/\1 \2/p' "$work/results" |
  awk '{f += $1; p += $2} END {print p " passed, " f " failed"}'
exit $status
