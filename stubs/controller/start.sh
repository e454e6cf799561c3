#!/usr/bin/env bash
# Stand-in for the central controller (a device, not rebuilt): Debian's FTP server python3-pyftpdlib on
# 127.0.0.1:21, serving a writable temp copy of data/ with the user and password that config/Command.xml logs in
# with, and a private sshd of Debian's openssh-server on 127.0.0.1:22 serving the same copy over SFTP (chrooted
# into it, so the script's paths hold; no shell) to the local user midarel-sftp, made here, for the SFTP models.
# Traffic stays on loopback. Needs root (ports 21 and 22, the user, the chroot).
#   start.sh          start in the background (pid file in $RUN) and wait until the port answers
#   start.sh stop     stop what start.sh started
# Environment: CONTROLLER_DATA (folder to serve, default data/ beside this script), CONTROLLER_RUN (state folder).
set -euo pipefail
HERE="$(cd "$(dirname "$0")" && pwd)"
DATA="${CONTROLLER_DATA:-$HERE/data}"
RUN="${CONTROLLER_RUN:-/tmp/midarel-controller}"
FTP_USER=midarel FTP_PASSWORD=midarel
SSH_USER=midarel-sftp SSH_PASSWORD=midarel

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
  await "$port" && kill -0 "$(cat "$RUN/$name.pid")" 2>/dev/null || { cat "$RUN/$name.log" >&2; return 1; }
}

case "${1:-start}" in
start)
  [ -d "$RUN/root" ] || { mkdir -p "$RUN/root"; [ ! -d "$DATA" ] || cp -r "$DATA/." "$RUN/root/"; }
  # The copy, but for its top (the chroot, which sshd wants root's), belongs to $SSH_USER and its group (setgid
  # folders, umask 002), so the FTP server (root) and the SFTP user can each write what the other wrote.
  id -u $SSH_USER >/dev/null 2>&1 ||
    useradd --system --user-group --no-create-home --home-dir / --shell /usr/sbin/nologin $SSH_USER
  echo "$SSH_USER:$SSH_PASSWORD" | chpasswd
  chown root: "$RUN/root"; chmod 755 "$RUN/root"
  find "$RUN/root" -mindepth 1 -exec chown $SSH_USER: {} + -exec chmod g+w {} + -type d -exec chmod g+s {} +
  [ -f "$RUN/ssh_host_key" ] || ssh-keygen -q -t ed25519 -N '' -f "$RUN/ssh_host_key"
  mkdir -p -m 755 /run/sshd
  printf '%s\n' "ListenAddress 127.0.0.1" "Port 22" "HostKey $RUN/ssh_host_key" "PidFile none" "UsePAM no" \
    "PasswordAuthentication yes" "KbdInteractiveAuthentication no" "PubkeyAuthentication no" "AllowUsers $SSH_USER" \
    "ChrootDirectory /mnt" "ForceCommand internal-sftp" "Subsystem sftp internal-sftp" >"$RUN/sshd_config"
  umask 002
  service ftp 21 /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -w -d "$RUN/root" -u $FTP_USER -P $FTP_PASSWORD
  # sshd refuses a chroot below a world-writable folder (/tmp), so it runs in its own mount namespace with the copy
  # bound over /mnt, which nobody else sees.
  service sshd 22 unshare --mount --propagation private \
    sh -c 'mount --bind "$0/root" /mnt && exec /usr/sbin/sshd -D -e -f "$0/sshd_config"' "$RUN"
  echo "controller stand-in: ftp://127.0.0.1:21 and sftp://127.0.0.1:22 serving $RUN/root" ;;
stop)
  for file in "$RUN"/*.pid; do
    [ -f "$file" ] || continue
    pid=$(cat "$file"); rm -f "$file"
    kill "$pid" 2>/dev/null || continue
    for _ in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
  done
  rm -rf "$RUN/root"
  userdel $SSH_USER 2>/dev/null || true ;;
*) echo "usage: $0 [start|stop]" >&2; exit 2 ;;
esac
