#!/bin/bash
# Builds both programs, their stand-ins and the tests, then runs the tests under Mono and Xvfb.
set -e
cd "$(dirname "$0")"
dotnet build tests/ClockTests.vbproj
export MONO_IOMAP=all LANG=en_GB.UTF-8
HOME="$(mktemp -d)" xvfb-run -a mono "$(dotnet nuget locals global-packages -l | sed "s/^[^/]*//")"xunit.runner.console/2.9.3/tools/net48/xunit.console.exe tests/bin/Debug/net48/ClockTests.dll -parallel none -noshadow "$@"
