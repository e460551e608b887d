#!/bin/bash
# Builds everything, installs the plug-in's files, runs the tests under a virtual display and
# ends with the line "N passed, N failed".
cd "$(dirname "$0")" || exit 1
bash stubs/install.sh || exit 1
MSBUILDDISABLENODEREUSE=1 xvfb-run -a dotnet test tests/Tests.vbproj 2>&1 | tee test.log
status=${PIPESTATUS[0]}
summary=$(grep -E "^(Passed|Failed)!" test.log | tail -1)
rm -f test.log
[ -n "$summary" ] || exit 1
echo "$(echo "$summary" | sed -E 's/.*Passed: *([0-9]+).*/\1/') passed, $(echo "$summary" | sed -E 's/.*Failed: *([0-9]+).*/\1/') failed"
exit $status
