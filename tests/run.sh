#!/usr/bin/env bash
# Builds everything and runs the tests under Mono and Xvfb; the results land in tests/results.xml.
set -u
cd "$(dirname "$0")/.."
dotnet build PetriNet.slnx -nologo -v q || exit 1
runner=$(ls -d ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net452)/xunit.console.exe
cd tests/bin/Debug/net48
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" Tests.dll -noshadow -xml ../../../results.xml </dev/null
