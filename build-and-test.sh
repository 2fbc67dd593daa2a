#!/usr/bin/env bash
# Builds every part in Bridalio.sln, then runs each test project under Mono (xunit.runner.console)
# inside a virtual X display, and prints the totals.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build Bridalio.sln -c Debug -nologo -v q -clp:ErrorsOnly
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0; failed=0; status=0
for proj in $(dotnet sln Bridalio.sln list | grep -E "^tests[/\\]" | tr "\\" /); do
    dll="$(dirname "$proj")/bin/Debug/net48/$(basename "${proj%.*}").dll"
    # each test assembly gets a home of its own, so user settings of earlier runs stay out;
    # -noreset: no server reset (refusing connections for a moment) when the last client goes
    home=$(mktemp -d)
    out=$(HOME="$home" xvfb-run -a -s "-screen 0 1280x1024x24 -noreset" mono "$runner" "$dll" -noshadow -parallel none 2>&1) || status=1
    rm -rf "$home"
    echo "$out"
    line=$(echo "$out" | grep -E "Total: [0-9]+" | tail -1)
    total=$(echo "$line" | sed -E 's/.*Total: ([0-9]+).*/\1/')
    fails=$(echo "$line" | sed -E 's/.*Failed: ([0-9]+).*/\1/')
    errs=$(echo "$line" | sed -E 's/.*Errors: ([0-9]+).*/\1/')
    skips=$(echo "$line" | sed -E 's/.*Skipped: ([0-9]+).*/\1/')
    if [ -z "$line" ]; then status=1; continue; fi
    passed=$((passed + total - fails - skips)); failed=$((failed + fails + errs))
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && exit $status || exit 1
