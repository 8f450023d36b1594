#!/usr/bin/env bash
# Start command (stubs/, with the programmer stand-in): builds the program, starts the virtual serial
# line with the programmer stand-in on /dev/ttyUSB7 (stubs/line.sh), runs the program under Mono from
# its output folder (where the build copies the data files), and stops the line when the program exits.
#   stubs/start.sh            env: LINE_N (port number, default 7), DISPLAY (default :0),
#                             NO_BUILD=1 to skip the build
set -euo pipefail
root="$(cd "$(dirname "$0")/.." && pwd)"
n="${LINE_N:-7}"
[ -n "${NO_BUILD:-}" ] || dotnet build "$root/src" -nologo -v q
port="$("$root/stubs/line.sh" start "$n")"
trap '"$root/stubs/line.sh" stop "$n"' EXIT
echo "Programmer stand-in on $port (log: /tmp/pl2260-line$n/programmer.log)"
cd "$root/src/bin/Debug/net48"
LD_PRELOAD="$("$root/stubs/line.sh" so)" MONO_IOMAP=all DISPLAY="${DISPLAY:-:0}" mono PL2260BPlus.exe
