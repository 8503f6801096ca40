#!/usr/bin/env bash
# Starts GardeMex against the logger stand-in. It builds the program, the stand-in and the modem
# signal library, links a pty pair with socat (/dev/ttyUSB9 for the program, /tmp/gardemex-logger
# for the stand-in), starts the stand-in with the readings file (the sample unless one is named),
# then the program; the helpers end when the window closes.
set -euo pipefail
cd "$(dirname "$0")/.."
readings=$(realpath "${1:-stubs/sample-readings.txt}")
bash stubs/build.sh
export LD_PRELOAD=$PWD/stubs/bin/libmodemsignals.so MONO_IOMAP=all
socat pty,raw,echo=0,link=/dev/ttyUSB9 pty,raw,echo=0,link=/tmp/gardemex-logger &
trap 'kill $(jobs -p) 2>/dev/null' EXIT
while [ ! -e /dev/ttyUSB9 ] || [ ! -e /tmp/gardemex-logger ]; do sleep 0.1; done
mono stubs/LoggerStandIn/bin/Debug/net48/LoggerStandIn.exe /tmp/gardemex-logger "$readings" &
mono src/bin/Debug/net48/GardeMex.exe
