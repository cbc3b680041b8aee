#!/usr/bin/env bash
# Starts SK2514: builds it when needed, starts the local PostgreSQL and creates the database when
# missing (db/setup.sh, as root), then runs the program under Mono.
set -euo pipefail
cd "$(dirname "$0")"
exe=src/bin/Debug/net48/SK2514.exe
if [ ! -f "$exe" ] || [ -n "$(find src stubs -newer "$exe" -name '*.vb*' -print -quit)" ]; then
  dotnet build src/SK2514.vbproj -v q -nologo
fi
bash db/setup.sh
cd "$(dirname "$exe")"
MONO_IOMAP=all exec mono SK2514.exe "$@"
