#!/usr/bin/env bash
# Builds both programs (into bin/) and the tests, then runs the tests under Xvfb with Mono.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/WOLControllerServer.Tests
cd tests/WOLControllerServer.Tests/bin/Debug
set +e
MONO_IOMAP=all xvfb-run -a mono xunit.console.exe WOLControllerServer.Tests.dll -noshadow | tee /tmp/wolcontroller-tests.log
rc=${PIPESTATUS[0]}
set -e
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' /tmp/wolcontroller-tests.log | \
  while read -r total errors failed; do echo "tests: $((total - errors - failed)) passed, $((errors + failed)) failed"; done
exit "$rc"
