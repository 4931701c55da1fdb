#!/usr/bin/env bash
# Builds the add-in, its stand-ins and the tests, and runs the tests under Mono on a virtual
# display. The runner sits beside the tests, so that the add-in's folder is theirs.
set -e
cd "$(dirname "$0")/.."
dotnet build -nologo -v q -clp:NoSummary tests/Tests.vbproj
bin=tests/bin/Debug/net48
cp ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/* $bin/
set +e
MONO_IOMAP=all xvfb-run -a mono $bin/xunit.console.exe $bin/Tests.dll -noappdomain "$@" | tee $bin/results.txt
status=${PIPESTATUS[0]}
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' $bin/results.txt |
    awk '{ print "tests: " $1 - $2 - $3 " passed, " $2 + $3 " failed" }'
exit $status
