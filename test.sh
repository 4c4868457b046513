#!/usr/bin/env bash
# Builds every part in All.sln and runs each part's xunit tests under Mono.
# Needs an X display for the forms; without DISPLAY it starts Xvfb on :99.
set -u
cd "$(dirname "$0")"
dotnet build All.sln -nologo -v q || exit 1
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    XVFB=$!
    trap 'kill $XVFB 2>/dev/null' EXIT
    export DISPLAY=:99
    sleep 1
fi
export MONO_IOMAP=all
RUNNER=~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
passed=0; failed=0; status=0
for dll in */tests/bin/Debug/net48/*.Tests.dll; do
    out=$(mono "$RUNNER" "$dll" -parallel none -noshadow 2>&1); rc=$?
    echo "$out"
    [ $rc -ne 0 ] && status=1
    line=$(echo "$out" | grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*' | tail -1)
    [ -z "$line" ] && { status=1; continue; }
    set -- $(echo "$line" | tr -dc '0-9 ')
    passed=$((passed + $1 - $2 - $3)); failed=$((failed + $2 + $3))
done
echo "$passed passed, $failed failed"
exit $status
