#!/usr/bin/env bash
# Builds every project of the solution, then runs all tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build PartDisplay.slnx
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
xvfb-run -a mono "${packages%/}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Debug/net48/PartDisplay.Tests.dll "$@"
