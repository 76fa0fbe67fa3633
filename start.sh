#!/usr/bin/env bash
# Starts MT0402 on the current display: starts PostgreSQL, loads the schema and the seed rows
# into the database mt0402 when it is empty, builds the program when it is not built yet and
# runs MT0402.exe with Mono.
set -euo pipefail
cd "$(dirname "$0")"
bash db/setup.sh mt0402
[ -f src/bin/Debug/net48/MT0402.exe ] || dotnet build MT0402.slnx -nologo -v q
export FONTCONFIG_FILE="$PWD/fonts.conf"
cd src/bin/Debug/net48
MONO_IOMAP=all exec mono MT0402.exe "$@"
