#!/usr/bin/env bash
# Builds GasFinder and its tests, then runs the tests under Mono in a virtual display.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q
cd bin/Debug/net48
MONO_IOMAP=all xvfb-run -a mono xunit.console.exe GasFinder.Tests.dll -noappdomain -parallel none
