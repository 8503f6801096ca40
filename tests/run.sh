#!/usr/bin/env bash
# The test command: builds what the tests need and runs them under Xvfb with the modem signal
# library preloaded and MONO_IOMAP=all, as the start command runs the program.
set -euo pipefail
cd "$(dirname "$0")/.."
bash stubs/build.sh
LD_PRELOAD=$PWD/stubs/bin/libmodemsignals.so MONO_IOMAP=all xvfb-run -a dotnet test tests/GardeMex.Tests.vbproj "$@"
