#!/usr/bin/env bash
# Runs a command with the stand-ins of stubs/ in place: the stub web server on 127.0.0.1 (reached
# through http_proxy, so the vendor URLs in the code stay as written), the Windows DLL stand-ins
# of stubs/native on LD_LIBRARY_PATH, and an X display (Xvfb on :99 with xcompmgr when there is
# none), and CUPS with a PDF printer. Logs go to $STUB_LOGS
# (stubs/logs).
# Usage: stubs/run.sh COMMAND [ARGS...]   (test.sh builds stubs/StubServer and stubs/native)
here=$(cd "$(dirname "$0")" && pwd)
export STUB_PORT=${STUB_PORT:-8642}
export STUB_LOGS=${STUB_LOGS:-$here/logs}
mkdir -p "$STUB_LOGS"
mono "$here/StubServer/bin/Debug/net48/StubServer.exe" "$STUB_PORT" "$STUB_LOGS" >> "$STUB_LOGS/server.log" 2>&1 &
server=$!
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    xvfb=$!
    export DISPLAY=:99
    # A compositing manager, so that window opacity (the splash fade) takes effect.
    sleep 0.5; xcompmgr -n >/dev/null 2>&1 &
    xcompmgr=$!
fi
# The printer: CUPS with a cups-pdf queue "PDF", which writes each job as a PDF file to ~/PDF.
if command -v cupsd >/dev/null && ! lpstat -r 2>/dev/null | grep -q "is running"; then
    cupsd -f >/dev/null 2>&1 &
    cups=$!
    for i in $(seq 50); do lpstat -r 2>/dev/null | grep -q "is running" && break; sleep 0.1; done
fi
if command -v lpadmin >/dev/null; then
    lpstat -v PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
    lpstat -d 2>/dev/null | grep -q PDF || lpadmin -d PDF 2>/dev/null
fi
trap 'kill $server ${xvfb:-} ${xcompmgr:-} ${cups:-} ${program:-} 2>/dev/null' EXIT
trap 'exit 143' INT TERM
export http_proxy=http://127.0.0.1:$STUB_PORT no_proxy=127.0.0.1,localhost
export MONO_IOMAP=all LD_LIBRARY_PATH="$here/native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/$STUB_PORT) 2>/dev/null && break; sleep 0.1; done
"$@" &
program=$!
wait $program
