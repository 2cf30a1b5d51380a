#!/usr/bin/env bash
# Builds the program, its stubs and the tests, then runs every test under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build stubs/MeterStandIn/MeterStandIn.vbproj -v q -nologo
dotnet build tests/SelverixDevices.Tests.vbproj -v q -nologo
gcc -shared -fPIC -O2 -o stubs/SerialLink/ttyfix.so stubs/SerialLink/ttyfix.c -ldl
export LD_PRELOAD="$PWD/stubs/SerialLink/ttyfix.so" MONO_IOMAP=all
xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
  tests/bin/Debug/net48/SelverixDevices.Tests.dll -noshadow "$@"
