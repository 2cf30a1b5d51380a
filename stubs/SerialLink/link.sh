#!/bin/sh
# Serial-link stand-in: makes the serial cable between the program and the meter stand-in
# out of a pseudo-terminal pair (socat), and builds the LD_PRELOAD library (ttyfix.so)
# that lets Mono's SerialPort open a pseudo-terminal.
# Usage: link.sh [ttyUSB<n>] [meter end]   (defaults: ttyUSB7 /tmp/meter)
# The program end is /dev/ttyUSB<n> (Mono's SerialPort.GetPortNames lists /dev/ttyUSB*).
# Prints "socat <pid>"; stop the link with: kill <pid>
set -e
HERE=$(cd "$(dirname "$0")" && pwd)
PORT=${1:-ttyUSB7}
PORT=/dev/${PORT#/dev/}
METER=${2:-/tmp/meter}

if [ ! -f "$HERE/ttyfix.so" ] || [ "$HERE/ttyfix.c" -nt "$HERE/ttyfix.so" ]; then
  gcc -shared -fPIC -O2 -o "$HERE/ttyfix.so" "$HERE/ttyfix.c" -ldl
fi
command -v socat >/dev/null 2>&1 || apt-get install -y socat >/dev/null

rm -f "$PORT" "$METER"
socat pty,raw,echo=0,link="$PORT" pty,raw,echo=0,link="$METER" </dev/null >/dev/null 2>&1 &
PID=$!
i=0
while [ ! -e "$PORT" ] || [ ! -e "$METER" ]; do
  i=$((i + 1))
  if [ $i -gt 100 ] || ! kill -0 $PID 2>/dev/null; then
    echo "link.sh: socat did not create $PORT and $METER" >&2
    kill $PID 2>/dev/null || true
    exit 1
  fi
  sleep 0.05
done
echo "socat $PID"
