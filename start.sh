#!/usr/bin/env bash
# Builds GasFinder and the stand-in gas-price sites (stubs/GasSites) if needed, starts the sites on
# localhost:8077 in the background, runs GasFinder under Mono beside its data files, and ends the
# sites when GasFinder ends.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
dotnet build stubs/GasSites -nologo -v q
mono stubs/GasSites/bin/Debug/net48/GasSites.exe 8077 &
SITES=$!
trap 'kill $SITES 2>/dev/null' EXIT
cd src/bin/Debug/net48
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono GasFinder.exe
else
  xvfb-run -a mono GasFinder.exe
fi
