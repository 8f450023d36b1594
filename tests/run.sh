#!/usr/bin/env bash
# Builds the program and runs its tests under Mono (on a virtual display when DISPLAY is unset).
set -e
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
# The tests of the programmer jobs open the stand-in's pty (stubs/line.sh): Mono needs the modem-line shim.
export LD_PRELOAD="$(bash stubs/line.sh so)"
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 2560x1600x24" dotnet test tests/PL2260BPlus.Tests "$@"
fi
exec dotnet test tests/PL2260BPlus.Tests "$@"
