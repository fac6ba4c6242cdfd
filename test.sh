#!/usr/bin/env bash
# Builds and brings the site up with start.sh, runs the tests against it, and stops the host again.
set -u
cd "$(dirname "$0")"
bash start.sh || exit 1
dotnet test tests/Tests.vbproj
rc=$?
bash start.sh stop
exit $rc
