#!/usr/bin/env bash
# Builds and starts Extdicision from its output folder; arguments go on to its command line.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
. stubs/env.sh
cd src/bin/Debug/net48
# Mono names other processes after their runtime binary, so a copy of it named Extdicision lets the single-instance check (E08) find a running copy.
cp -u "$(readlink -f "$(command -v mono)")" Extdicision
exec ./Extdicision Extdicision.exe "$@"
