#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests with Mono under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build valvoria.Tests.vbproj -nologo -v q
cd bin/Debug/net48
xvfb-run -a mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe" \
    valvoria.Tests.dll -parallel none -noshadow
