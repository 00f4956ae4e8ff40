#!/bin/bash
# README's test command: builds src/, stubs/, example/ and tests/, makes a fresh test database
# (PostgreSQL started if it is down) and runs the tests under Mono, on Xvfb when there is no display.
set -e
cd "$(dirname "$0")/.."
dotnet build GarlaRen.slnx -nologo -v q
bash stubs/db/pg.sh garlaren_test
if [ -z "$DISPLAY" ]; then
  Xvfb :97 -screen 0 1400x900x24 >/dev/null 2>&1 & trap "kill $!" EXIT
  export DISPLAY=:97; sleep 1
fi
export MONO_IOMAP=all
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/GarlaRen.Tests.dll -parallel none "$@"
