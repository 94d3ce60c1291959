#!/usr/bin/env bash
# Builds GasFinder and its tests, then runs the tests under Mono in a virtual display.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q
cd bin/Debug/net48
# Xvfb picks a free display itself and writes its number once it takes connections.
rm -f xvfb.display
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>xvfb.display &
XVFB=$!
trap 'kill $XVFB 2>/dev/null' EXIT
for Try in $(seq 300); do [ -s xvfb.display ] && break; sleep 0.1; done
export DISPLAY=:$(cat xvfb.display)
MONO_IOMAP=all mono xunit.console.exe GasFinder.Tests.dll -noappdomain -parallel none
