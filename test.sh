#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under Mono (needs DISPLAY, e.g. an Xvfb).
# The runner is copied beside the tests, so the program's ElteTo.ini lands there; settings go to a scratch HOME.
# OUT names another output folder; arguments go to the xunit runner (e.g. -class manage.Tests.StartTests).
set -eu
cd "$(dirname "$0")"
out="${OUT:-out}"
dotnet build tests/tests.vbproj -nologo -v q --artifacts-path "$out/build"
bin="$out/build/bin/tests/debug"
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48"
mkdir -p "$out/runner" && cp -u "$runner"/* "$out/runner/"
home=$(mktemp -d)
set +e
HOME="$home" MONO_IOMAP=all LANG=en_US.UTF-8 timeout 1800 mono "$out/runner/xunit.console.exe" "$bin/tests.exe" -noappdomain "$@" | tee "$out/tests.log"
rc=${PIPESTATUS[0]}
grep -q "Total:" "$out/tests.log" || rc=1  # a test that ends the process leaves no summary
set -e
rm -rf "$home"
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/\1 \2 \3 \4/p' "$out/tests.log" |
  awk '{print "tests: " $1-$2-$3-$4 " passed, " $2+$3 " failed, " $4 " skipped"}'
exit "$rc"
