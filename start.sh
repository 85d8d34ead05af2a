#!/usr/bin/env bash
# Starts HookMELRITEC as its users do: builds it when a source is newer than the program, creates the
# stand-in database (BKSQL.db, named in hookjhpo.ini) from src/HookMELRITEC.sql when it is missing,
# and runs HookMELRITEC.exe under Mono in the program's folder.
set -e
cd "$(dirname "$0")"
exe=src/bin/Debug/net48/HookMELRITEC.exe
if [ ! -f "$exe" ] || [ -n "$(find src stubs \( -name bin -o -name obj \) -prune -o -type f -newer "$exe" -print)" ]; then
  dotnet build src/HookMELRITEC.vbproj -nologo -v q
fi
cd src/bin/Debug/net48
[ -f BKSQL.db ] || sqlite3 BKSQL.db < ../../../HookMELRITEC.sql
MONO_IOMAP=all exec mono HookMELRITEC.exe "$@"
