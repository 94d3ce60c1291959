#!/usr/bin/env bash
# Builds GasFinder if needed and runs it under Mono, beside its data files.
set -e
cd "$(dirname "$0")"
dotnet build src -nologo -v q
cd src/bin/Debug/net48
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono GasFinder.exe
else
  xvfb-run -a mono GasFinder.exe
fi
