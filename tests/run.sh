#!/usr/bin/env bash
# Builds the program, its stubs and the tests, then runs every test under Xvfb.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build stubs/MeterStandIn/MeterStandIn.vbproj -v q -nologo
dotnet build tests/SelverixDevices.Tests.vbproj -v q -nologo
gcc -shared -fPIC -O2 -o stubs/SerialLink/ttyfix.so stubs/SerialLink/ttyfix.c -ldl
# A test prints: Debian's cups with cups-pdf stands in for a printer.
pgrep -x cupsd >/dev/null || cupsd
for i in $(seq 50); do lpstat -r >/dev/null 2>&1 && break; sleep 0.1; done
lpstat -d 2>/dev/null | grep -q PDF || { lpadmin -p PDF -v cups-pdf:/ -E -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null && lpadmin -d PDF; }
export LD_PRELOAD="$PWD/stubs/SerialLink/ttyfix.so" MONO_IOMAP=all
log=$(mktemp)
status=0
xvfb-run -a mono ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
  tests/bin/Debug/net48/SelverixDevices.Tests.dll -noshadow -parallel none "$@" | tee "$log" || status=$?
# The summary as one plain line: "N passed, N failed".
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' "$log" |
  awk '{ print $1 - $2 - $3 - $4 " passed, " $2 + $3 " failed, " $4 " skipped" }'
rm -f "$log"
exit $status
