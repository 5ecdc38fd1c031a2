#!/bin/bash
# Builds the program and its tests, then runs the tests under Mono on a virtual display. The
# runner is copied beside the tests so that the program's datafiles/oui.txt is found there.
set -e
cd "$(dirname "$0")"
dotnet build PingerPro.Tests.vbproj -nologo -v q
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* bin/Debug/net48/
export MONO_IOMAP=all
xvfb-run -a mono bin/Debug/net48/xunit.console.exe bin/Debug/net48/PingerPro.Tests.dll -parallel none
