#!/usr/bin/env bash
# Builds the solution and runs every test assembly with the xunit console runner under Mono;
# windows open on a virtual display (Xvfb).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build Scan.slnx
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
xvfb-run -a mono "$runner" tests/*/bin/Debug/net48/*.Tests.dll
