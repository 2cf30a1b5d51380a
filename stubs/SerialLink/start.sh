#!/bin/sh
# Serial-link stand-in: starts the whole try-out set-up on this machine: the pseudo-terminal
# link (link.sh), the meter stand-in (stubs/MeterStandIn, a stand-in for the meter) on the
# sample data, and then the program on the other end of the link. When the program exits,
# the meter stand-in and socat are stopped.
# Usage: start.sh [ttyUSB<n>] [data file]   (defaults: ttyUSB7 stubs/sample-meter-data.txt)
# Run it from anywhere; needs a display (e.g. xvfb-run -a stubs/SerialLink/start.sh).
HERE=$(cd "$(dirname "$0")" && pwd)
ROOT=$(cd "$HERE/../.." && pwd)
PORT=${1:-ttyUSB7}
DATA=${2:-$ROOT/stubs/sample-meter-data.txt}
METER=/tmp/meter-${PORT#/dev/}
STANDIN=$ROOT/stubs/MeterStandIn/bin/Debug/net48/MeterStandIn.exe
PROGRAM=$ROOT/src/bin/Debug/net48/SelverixDevices.exe

LINK=$("$HERE/link.sh" "$PORT" "$METER") || exit 1
SOCAT_PID=${LINK#socat }

if [ ! -f "$STANDIN" ]; then
  dotnet build "$ROOT/stubs/MeterStandIn/MeterStandIn.vbproj" >/dev/null || { kill "$SOCAT_PID"; exit 1; }
fi
mono "$STANDIN" "$METER" "$DATA" </dev/null >/tmp/meter-standin.log 2>&1 &
METER_PID=$!
echo "socat $SOCAT_PID, meter stand-in $METER_PID (log /tmp/meter-standin.log)"

cleanup() {
  kill "$METER_PID" 2>/dev/null
  kill "$SOCAT_PID" 2>/dev/null
}
trap cleanup EXIT INT TERM

cd "$ROOT/src/bin/Debug/net48" && LD_PRELOAD="$HERE/ttyfix.so" MONO_IOMAP=all mono "$PROGRAM"
