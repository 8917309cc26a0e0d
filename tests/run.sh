#!/bin/bash
# Builds everything, starts the services (stubs/start.sh) and runs the tests under mono.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/MilevelWebLink.Tests -nologo -v q
bash stubs/start.sh
export DISPLAY=:99 MONO_IOMAP=all
mono "${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/MilevelWebLink.Tests/bin/Debug/net48/MilevelWebLink.Tests.dll -parallel none -noappdomain -verbose
