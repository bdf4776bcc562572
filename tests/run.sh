#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono (call it under xvfb-run).
set -eu
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
runner="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
cd tests/bin/Debug/net48
set +e
MONO_IOMAP=all mono "$runner" Tests.dll -parallel none -noshadow "$@" | tee ../../../run.log
rc=${PIPESTATUS[0]}
sed -n 's/.*Total: \([0-9]*\), Errors: \([0-9]*\), Failed: \([0-9]*\).*/\1 \2 \3/p' ../../../run.log | tail -1 |
  while read -r t e f; do echo "Tests: $((t - f - e)) passed, $((f + e)) failed"; done
exit "$rc"
