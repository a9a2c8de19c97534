#!/bin/bash
# Builds the program and the tests, then runs the tests under Xvfb with a fresh HOME, so that saved
# settings go to a temporary folder. Extra arguments go to the xunit console runner.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/TortaTra.Tests.vbproj -nologo -v:q -clp:ErrorsOnly
PACKAGES="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
HOME="$(mktemp -d)" MONO_IOMAP=all xvfb-run -a mono "$PACKAGES/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    tests/bin/Debug/net48/TortaTra.Tests.dll "$@"
