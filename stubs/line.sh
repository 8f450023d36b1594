#!/usr/bin/env bash
# Stand-in for the serial line to the device programmer (stubs/, not part of the program).
# socat makes a pty pair: one end is linked as /dev/ttyUSB<n>, where the program finds it in its port
# list; the programmer stand-in (stubs/Programmer) holds the other end. Builds ptymodem.so and the
# stand-in first when they are missing.
#
#   stubs/line.sh start [n]   (re)start the line on /dev/ttyUSB<n> with a freshly powered stand-in;
#                             prints the port name. n: argument, else $LINE_N, else 7.
#   stubs/line.sh stop [n]    stop the stand-in and socat of that line (only the processes it started)
#   stubs/line.sh status [n]  exit 0 when that line is up
#   stubs/line.sh so          build if needed and print the path of ptymodem.so
#
# The program's process needs LD_PRELOAD=<ptymodem.so> (Mono's SerialPort cannot open a pty without
# it), set before Mono starts, e.g.  export LD_PRELOAD="$(stubs/line.sh so)".
# State, pids and the stand-in's log (every command and reply): /tmp/pl2260-line<n>/ (or $LINE_DIR).
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
cmd="${1:-start}"
n="${2:-${LINE_N:-7}}"
dev="/dev/ttyUSB$n"
dir="${LINE_DIR:-/tmp/pl2260-line$n}"
so="$here/bin/ptymodem.so"
exe="$here/Programmer/bin/Debug/net48/Programmer.exe"

build() {
  (
    flock 9
    if [ ! -f "$so" ] || [ "$here/ptymodem.c" -nt "$so" ]; then
      mkdir -p "$here/bin"
      gcc -shared -fPIC -O2 -o "$so.tmp" "$here/ptymodem.c" -ldl && mv "$so.tmp" "$so"
    fi
    if [ ! -f "$exe" ] || [ "$here/Programmer/Programmer.vb" -nt "$exe" ]; then
      dotnet build "$here/Programmer" -nologo -v q -clp:NoSummary >&2
    fi
  ) 9>/tmp/pl2260-stubs-build.lock
}

stop() {
  for p in programmer socat; do
    if [ -f "$dir/$p.pid" ]; then
      pid="$(cat "$dir/$p.pid")"
      kill "$pid" 2>/dev/null || true
      for _ in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
      rm -f "$dir/$p.pid"
    fi
  done
  if [ -L "$dev" ]; then rm -f "$dev"; fi
}

case "$cmd" in
  so) build; echo "$so" ;;
  stop) stop ;;
  status) [ -f "$dir/programmer.pid" ] && kill -0 "$(cat "$dir/programmer.pid")" 2>/dev/null ;;
  start)
    build
    stop
    mkdir -p "$dir"
    socat PTY,link="$dev",raw,echo=0 PTY,link="$dir/pty",raw,echo=0 >"$dir/socat.log" 2>&1 &
    echo $! >"$dir/socat.pid"
    for _ in $(seq 100); do [ -e "$dev" ] && [ -e "$dir/pty" ] && break; sleep 0.05; done
    LD_PRELOAD="$so" mono "$exe" "$dir/pty" >"$dir/programmer.log" 2>&1 &
    echo $! >"$dir/programmer.pid"
    for _ in $(seq 300); do grep -q ready "$dir/programmer.log" && break; sleep 0.1; done
    grep -q ready "$dir/programmer.log" || { cat "$dir/programmer.log" >&2; stop; exit 1; }
    echo "$dev"
    ;;
  *) echo "usage: $0 start|stop|status [n] | so" >&2; exit 2 ;;
esac
