#!/usr/bin/env bash
# Starts SK2415 on the user's display: database up, build, then Mono on SK2415.exe.
set -e
cd "$(dirname "$0")/.."
bash scripts/db.sh
dotnet build src/SK2415.vbproj -nologo -v q
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono SK2415.exe "$@"
