#!/usr/bin/env bash
# Builds the suite, starts the stand-ins it needs (stubs/) and an Xvfb display when none is set, then
# runs the tests (./suite.sh test) or a program (./suite.sh BioCommand | ./suite.sh PelteVik).
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :77 -screen 0 1280x1024x24 >/dev/null 2>&1 &
  export DISPLAY=:77
  sleep 1
fi
dotnet build BioCommand.sln -v q -nologo
# SQL Server stand-in (stubs/SqlServer): tests get a fresh data folder, programs keep theirs.
if ! (echo > /dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  data=""; [ "${1:-test}" = test ] && data=$(mktemp -d)
  SQLSTANDIN_DATA=$data dotnet stubs/SqlServer/bin/SqlServer.dll > /tmp/sqlserver-standin.log 2>&1 &
  for i in $(seq 50); do (echo > /dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
fi
# Bioreactor controller stand-in (stubs/Controller) on the port that TCPModbusOPC.xml names.
if [ "${1:-test}" != test ] && ! (echo > /dev/tcp/127.0.0.1/502) 2>/dev/null; then
  mono bin/Controller.exe 502 > /tmp/controller-standin.log 2>&1 &
fi
case "${1:-test}" in
  test) dotnet test BioCommand.sln --no-build -nologo -m:1 ;;
  *) exec mono "bin/$1.exe" ;;
esac
