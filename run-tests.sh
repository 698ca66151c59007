#!/usr/bin/env bash
# Builds the whole suite and runs every test project under Mono; the program's forms need a
# screen, so the runner goes under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build BelneZo.sln -nologo -v q
packages=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a mono "$runner" tests/LibraryTests/bin/Debug/net48/LibraryTests.dll tests/BelneZoTests/bin/Debug/net48/BelneZoTests.dll -noshadow
