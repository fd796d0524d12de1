#!/usr/bin/env bash
# ./run.sh test   installs what is missing, builds, starts the hosts and runs the tests under Mono
# ./run.sh start  builds and starts MySweetBaby.exe with the stand-in camera and the same hosts
set -euo pipefail
cd "$(dirname "$0")"
ROOT=$PWD
RUN=/tmp/mysweetbaby-hosts          # the hosts' mail, logs and state
PACKAGES="mono-devel libmono-system-windows-forms4.0-cil xvfb xauth python3-aiosmtpd dovecot-pop3d
  cups printer-driver-cups-pdf poppler-utils"

install() {
  local missing=""
  for p in $PACKAGES; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
  if [ -n "$missing" ]; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
  fi
}

stop_hosts() {
  for f in "$RUN"/*.pid; do [ -e "$f" ] && { kill "$(cat "$f")" 2>/dev/null || true; }; rm -f "$f"; done
  [ -e "$RUN/dovecot.conf" ] && dovecot -c "$RUN/dovecot.conf" stop 2>/dev/null || true
}

detach() {  # detach NAME CMD...: starts CMD in the background and keeps its process id
  local name=$1; shift
  setsid "$@" >"$RUN/$name.log" 2>&1 </dev/null &
  echo $! >"$RUN/$name.pid"
}

start_hosts() {
  stop_hosts
  rm -rf "$RUN"; mkdir -p "$RUN"/Maildir/{cur,new,tmp}
  chmod -R 777 "$RUN/Maildir"
  if [ -z "${DISPLAY:-}" ]; then
    detach xvfb Xvfb :77 -screen 0 1024x768x24
    export DISPLAY=:77
  fi
  # SMTP on 127.0.0.1:25, every mail into one Maildir
  (umask 000; detach smtp /usr/bin/python3 -m aiosmtpd -n -l 127.0.0.1:25 -c aiosmtpd.handlers.Mailbox "$RUN/Maildir")
  # POP3 on 127.0.0.1:110 over the same Maildir
  sed "s|@DIR@|$RUN|g" hosts/dovecot.conf >"$RUN/dovecot.conf"
  cp hosts/users "$RUN/users"
  dovecot -c "$RUN/dovecot.conf"
  # a PDF printer as the default printer
  pgrep -x cupsd >/dev/null || detach cupsd /usr/sbin/cupsd -f
  ready "lpstat -r | grep -qx 'scheduler is running'"
  lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
  lpoptions -d PDF >/dev/null
  export MAILDIR="$RUN/Maildir" PDF_DIR="$(getent passwd "$(id -un)" | cut -d: -f6)/PDF"
  ready "exec 3<>/dev/tcp/127.0.0.1/25"
  ready "exec 3<>/dev/tcp/127.0.0.1/110"
}

ready() {  # ready CHECK: waits up to 30 s for CHECK to succeed
  for _ in $(seq 30); do (eval "$1") >/dev/null 2>&1 && return; sleep 1; done
  echo "not ready: $1" >&2; return 1
}

case "${1:-}" in
  test)
    install
    dotnet build tests/MySweetBaby.Tests.vbproj -nologo -v q -clp:ErrorsOnly
    start_hosts
    trap stop_hosts EXIT
    rm -rf "$RUN/home"; mkdir -p "$RUN/home"
    set +e
    HOME="$RUN/home" mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe \
      tests/bin/Debug/net48/MySweetBaby.Tests.dll -parallel none | tee "$RUN/tests.log"
    rc=${PIPESTATUS[0]}
    set -e
    awk '/Total: /{ for (i = 1; i < NF; i++) { k = $i; sub(/:$/, "", k); n[k] = $(i + 1) + 0 } }
      END { printf "%d passed, %d failed\n", n["Total"] - n["Failed"] - n["Skipped"], n["Failed"] + n["Errors"] }' "$RUN/tests.log"
    exit $rc
    ;;
  start)
    install
    dotnet build src/MySweetBaby.vbproj -nologo -v q -clp:ErrorsOnly
    start_hosts
    trap stop_hosts EXIT
    CAMERA_FRAMES="$ROOT/stubs/camera" mono src/bin/Debug/net48/MySweetBaby.exe
    ;;
  *)
    echo "usage: ./run.sh test|start" >&2; exit 2
    ;;
esac
