#!/usr/bin/env bash
# Test network for the address search, kept off the machine's own network: two network namespaces
# joined by a veth pair, the controller stand-in's search responder (search-responder.py) in one,
# the program or a test run in the other. Needs root and iproute2.
#   search-net.sh up         create the namespaces and start the responder
#   search-net.sh run CMD..  run CMD inside the program's namespace
#   search-net.sh down       stop the responder and remove the namespaces
set -euo pipefail
APP=midarel-search-app CTL=midarel-search-ctl
LOG=/tmp/midarel-search-responder.log
case "${1:-}" in
up)
  bash "$0" down
  ip netns add $APP
  ip netns add $CTL
  ip link add scs-app netns $APP type veth peer name scs-ctl netns $CTL
  for side in "$APP scs-app 10.31.48.1" "$CTL scs-ctl 10.31.48.2"; do
    set -- $side
    ip -n "$1" link set lo up
    ip -n "$1" addr add "$3/24" dev "$2"
    ip -n "$1" link set "$2" up
    ip -n "$1" route add 224.0.0.0/4 dev "$2"
  done
  : >$LOG
  nohup ip netns exec $CTL /usr/bin/python3 -u "$(dirname "$0")/search-responder.py" scs-ctl >$LOG 2>&1 &
  for _ in $(seq 50); do grep -q answering $LOG && exit 0; sleep 0.1; done
  cat $LOG >&2; exit 1 ;;
down)
  for ns in $CTL $APP; do
    ip netns pids $ns 2>/dev/null | xargs -r kill || true
    ip netns del $ns 2>/dev/null || true
  done ;;
run)
  shift
  exec ip netns exec $APP "$@" ;;
*)
  sed -n 2,7p "$0" >&2; exit 2 ;;
esac
