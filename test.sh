#!/usr/bin/env bash
# Builds every part and runs the tests under Mono (README: "Build and test").
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj
NUGET_DIR=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
MONO_IOMAP=all xvfb-run -a mono "$NUGET_DIR/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" tests/bin/Debug/net48/Tests.dll
