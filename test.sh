#!/usr/bin/env bash
# Builds every part and runs the tests under Mono (README: "Build and test").
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj
NUGET_DIR=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
OUT=tests/bin/Debug/net48
# The runner is copied beside the tests, so the program's files (Settings.ini, recent lists)
# land in the test output folder; HOME is a fresh folder for documents and Mono's registry.
cp "$NUGET_DIR"/xunit.runner.console/2.9.3/tools/net472/* "$OUT/"
export HOME=$(mktemp -d)
MONO_IOMAP=all xvfb-run -a mono "$OUT/xunit.console.exe" "$OUT/Tests.dll" -noappdomain
