#!/bin/bash
# Builds the program, the stand-ins in stubs/ and the tests, then runs the tests under Xvfb with a
# fresh HOME, so that saved settings go to a temporary folder. Extra arguments go to the xunit runner.
set -e
cd "$(dirname "$0")/.."
for PROJECT in tests/TortaTra.Tests.vbproj stubs/*/*.vbproj; do
    dotnet build "$PROJECT" -nologo -v:q -clp:ErrorsOnly
done
PACKAGES="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
HOME="$(mktemp -d)" MONO_IOMAP=all xvfb-run -a mono "$PACKAGES/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/TortaTra.Tests.dll -noappdomain "$@"
