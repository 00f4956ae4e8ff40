#!/bin/bash
# README's start command: builds, makes and fills the example's database when it is missing
# (PostgreSQL started if it is down) and shows the plug-in in the example host window.
set -e
cd "$(dirname "$0")/.."
dotnet build example/Example.vbproj -nologo -v q
bash stubs/db/pg.sh --keep garlaren sample
cd example/bin/Debug/net48 && MONO_IOMAP=all exec mono Example.exe
