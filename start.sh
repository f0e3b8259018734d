#!/usr/bin/env bash
# Builds and starts Extdicision from its output folder; arguments go on to its command line.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
. stubs/env.sh
cd src/bin/Debug/net48
exec mono Extdicision.exe "$@"
