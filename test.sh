#!/usr/bin/env bash
# Builds every part in All.sln and runs each part's xunit tests under Mono, with the stand-ins of
# stubs/ in place (stubs/run.sh: the stub web server, an X display).
set -u
cd "$(dirname "$0")"
if [ "${1:-}" != "--run" ]; then
    dotnet build All.sln -nologo -v q || exit 1
    make -s -C stubs/native || exit 1
    export STUB_LOGS=$(mktemp -d)
    exec stubs/run.sh "$0" --run
fi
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
