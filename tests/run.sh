#!/usr/bin/env bash
# Builds the program and runs its tests under Mono (on a virtual display when DISPLAY is unset).
set -e
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
# The tests of the programmer jobs open the stand-in's pty (stubs/line.sh): Mono needs the modem-line shim.
export LD_PRELOAD="$(bash stubs/line.sh so)"
rc=0
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 2560x1600x24" dotnet test tests/PL2260BPlus.Tests "$@" || rc=$?
else
  dotnet test tests/PL2260BPlus.Tests "$@" || rc=$?
fi
# The tests start the stand-in's lines (stubs/line.sh start <n>); stop them all.
for d in /tmp/pl2260-line*; do [ -d "$d" ] && bash stubs/line.sh stop "${d##*line}"; done
exit $rc
