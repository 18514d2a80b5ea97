#!/bin/sh
# Builds the library and its tests for net48, then runs the tests under Mono (with a virtual
# display for the WinForms controls) in the single-byte locale the binary readers expect.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
export LC_ALL=en_US.ISO-8859-1 MONO_IOMAP=all
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
set +e
xvfb-run -a mono "$runner" tests/bin/Debug/net48/Cartography.Tests.dll > tests/bin/results.txt 2>&1
rc=$?
set -e
cat tests/bin/results.txt
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\), Skipped: \([0-9]*\).*/\1 \2 \3 \4/p' tests/bin/results.txt |
    awk '{ print "Tests: " $1 - $2 - $3 - $4 " passed, " $2 + $3 " failed, " $4 " skipped" }'
exit $rc
