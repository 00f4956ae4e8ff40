#!/bin/bash
# README's test command: builds src/, stubs/, example/ and tests/, makes a fresh test database
# (PostgreSQL started if it is down) and runs the tests under Mono, on Xvfb when there is no display.
set -e -o pipefail
cd "$(dirname "$0")/.."
dotnet build GarlaRen.slnx -nologo -v q -clp:ErrorsOnly
bash stubs/db/pg.sh garlaren_test
if [ -z "$DISPLAY" ]; then
  Xvfb :97 -screen 0 1400x900x24 >/dev/null 2>&1 & trap "kill $!" EXIT
  export DISPLAY=:97; sleep 1
fi
export MONO_IOMAP=all
out=$(mktemp)
status=0
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/GarlaRen.Tests.dll -parallel none "$@" | tee "$out" || status=$?
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$out" |
  { read t e f s && echo "xunit: $((t - e - f - s)) passed, $((e + f)) failed, $s skipped"; }
rm -f "$out"
exit $status
