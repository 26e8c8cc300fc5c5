#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under Mono on a virtual display
# (stopped after 25 minutes, so that a hung test fails the run).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build stubs/Instrument/Instrument.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build tests/NorteVan.Tests/NorteVan.Tests.vbproj -nologo -v q -clp:ErrorsOnly
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
export MONO_IOMAP=all
# The tests' working folders and the stand-in instrument's files go to a temporary folder of this run.
export TMPDIR=$(mktemp -d)
status=0
log=$(mktemp)
timeout 1500 xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" tests/NorteVan.Tests/bin/Debug/net48/NorteVan.Tests.dll \
  -noshadow -parallel none "$@" | tee "$log" || status=$?
sed -nE 's/.*Total: ([0-9]+), Errors: ([0-9]+), Failed: ([0-9]+), Skipped: ([0-9]+).*/echo "$((\1-\2-\3-\4)) passed, $((\2+\3)) failed, \4 skipped"/p' "$log" | tail -1 | bash
rm -rf "$log" "$TMPDIR"
exit $status
