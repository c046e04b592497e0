#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests with xunit's console runner under Mono in Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q MCExamMakerSuite.Tests.vbproj -o bin/out
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
export MONO_IOMAP=all HOME="$(mktemp -d)"
xvfb-run -a mono "$runner" bin/out/MCExamMakerSuite.Tests.dll -noshadow -parallel none
