#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests with xunit's console runner under Mono in
# Xvfb. The runner is copied beside the program, so that the program's start-up folder is its own.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q MCExamMakerSuite.Tests.vbproj -o bin/out
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
cp "$packages"/xunit.runner.console/2.9.3/tools/net472/* bin/out/
export MONO_IOMAP=all HOME="$(mktemp -d)"
set +e
timeout 1500 xvfb-run -a mono bin/out/xunit.console.exe bin/out/MCExamMakerSuite.Tests.dll -noshadow -parallel none | tee bin/out/results.txt
rc=${PIPESTATUS[0]}
awk '/Total: /{ for (k = 1; k <= NF; k++) n[$k] = $(k + 1) + 0
  print "tests: " n["Total:"] - n["Errors:"] - n["Failed:"] - n["Skipped:"] " passed, " n["Errors:"] + n["Failed:"] " failed, " n["Skipped:"] " skipped" }' bin/out/results.txt
exit $rc
