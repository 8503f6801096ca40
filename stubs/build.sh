#!/usr/bin/env bash
# Builds the program, the logger stand-in and the modem signal library that the start and test
# commands load with LD_PRELOAD.
set -euo pipefail
cd "$(dirname "$0")/.."
mkdir -p stubs/bin
gcc -shared -fPIC -O2 -o stubs/bin/libmodemsignals.so stubs/modemsignals.c -ldl
dotnet build src/GardeMex.vbproj
dotnet build stubs/LoggerStandIn/LoggerStandIn.vbproj
