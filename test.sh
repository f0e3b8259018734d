#!/usr/bin/env bash
# Installs what is missing, builds the program and its stand-ins, and runs all tests.
set -e
cd "$(dirname "$0")"
missing=$(for p in $(cat stubs/debian-packages.txt); do dpkg -s "$p" >/dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
  apt-get update && DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi
. stubs/env.sh
dotnet test tests
