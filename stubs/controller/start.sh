#!/usr/bin/env bash
# Stand-in for the central controller (a device, not rebuilt): Debian's FTP server python3-pyftpdlib on
# 127.0.0.1:21, serving a writable temp copy of data/ with the user and password that config/Command.xml logs in
# with. Traffic stays on loopback. Needs root (port 21).
#   start.sh          start in the background (pid file in $RUN) and wait until the port answers
#   start.sh stop     stop what start.sh started
# Environment: CONTROLLER_DATA (folder to serve, default data/ beside this script), CONTROLLER_RUN (state folder).
set -euo pipefail
HERE="$(cd "$(dirname "$0")" && pwd)"
DATA="${CONTROLLER_DATA:-$HERE/data}"
RUN="${CONTROLLER_RUN:-/tmp/midarel-controller}"
FTP_USER=midarel FTP_PASSWORD=midarel

# waits until 127.0.0.1:$1 accepts a connection
await() {
  for _ in $(seq 100); do (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null && return; sleep 0.1; done
  echo "controller stand-in: port $1 does not answer" >&2; return 1
}

# starts service $1 (command $3..) unless its pid file names a live process, then awaits port $2
service() {
  local name=$1 port=$2; shift 2
  if [ -f "$RUN/$name.pid" ] && kill -0 "$(cat "$RUN/$name.pid")" 2>/dev/null; then return; fi
  "$@" >"$RUN/$name.log" 2>&1 &
  echo $! >"$RUN/$name.pid"
  await "$port" || { cat "$RUN/$name.log" >&2; return 1; }
}

case "${1:-start}" in
start)
  [ -d "$RUN/root" ] || { mkdir -p "$RUN/root"; [ ! -d "$DATA" ] || cp -r "$DATA/." "$RUN/root/"; }
  service ftp 21 /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -w -d "$RUN/root" -u $FTP_USER -P $FTP_PASSWORD
  echo "controller stand-in: ftp://127.0.0.1:21 serving $RUN/root" ;;
stop)
  for file in "$RUN"/*.pid; do
    [ -f "$file" ] || continue
    pid=$(cat "$file"); rm -f "$file"
    kill "$pid" 2>/dev/null || continue
    for _ in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
  done
  rm -rf "$RUN/root" ;;
*) echo "usage: $0 [start|stop]" >&2; exit 2 ;;
esac
