#!/usr/bin/env bash
# Starts H7045NS under Mono once the database is up. Arguments go on to the program
# (AUTO for the unattended run).
set -e
here=$(cd "$(dirname "$0")" && pwd)
exe=$here/src/bin/Debug/net48/H7045NS.exe
[ -f "$exe" ] || dotnet build "$here/src" -v q -nologo
"$here/setup-db.sh"
cd "$(dirname "$exe")"
MONO_IOMAP=all exec mono "$exe" "$@"
