#!/usr/bin/env bash
# Starts the RadHound stand-in on a serial line (stand-ins, not devices): builds the modem-line
# library (modemlines.so, for LD_PRELOAD) and the device stand-in, links two pseudo-terminal pairs
# with socat, and starts the stand-in in the background on the first. Needs root for /dev links.
#   /dev/ttyUSB7 <-> /tmp/radhound        the stand-in answers here; arguments go to it
#   /dev/ttyUSB8 <-> /tmp/radhound-quiet  no device: a silent line the tests write to themselves
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
gcc -shared -fPIC -O2 -o "$here/modemlines.so" "$here/modemlines.c" -ldl
dotnet build -v q "$here/RadHoundStandIn" -o "$here/RadHoundStandIn/bin/out" > /dev/null
socat pty,raw,echo=0,link=/dev/ttyUSB7 pty,raw,echo=0,link=/tmp/radhound &
socat pty,raw,echo=0,link=/dev/ttyUSB8 pty,raw,echo=0,link=/tmp/radhound-quiet &
for i in $(seq 50); do [ -e /tmp/radhound ] && [ -e /tmp/radhound-quiet ] && break; sleep 0.1; done
dotnet "$here/RadHoundStandIn/bin/out/RadHoundStandIn.dll" --port /tmp/radhound "$@" &
