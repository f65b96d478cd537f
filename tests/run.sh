#!/usr/bin/env bash
# Builds the solution and runs every test assembly with the xunit console runner under Mono;
# windows open on a virtual display (Xvfb).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build Scan.slnx
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all
# Mono's file dialogs remember their last folder in $HOME/.mono, which may no longer exist: each
# run starts from an empty home.
home=$(mktemp -d)
trap 'rm -rf "$home"' EXIT
HOME="$home" xvfb-run -a mono "$runner" tests/*/bin/Debug/net48/*.Tests.dll
