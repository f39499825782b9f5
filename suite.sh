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
case "${1:-test}" in
  test) dotnet test BioCommand.sln --no-build -nologo ;;
  *) exec mono "bin/$1.exe" ;;
esac
