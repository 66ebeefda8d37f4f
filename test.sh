#!/bin/sh
# Builds and runs all tests under Mono and Xvfb, with the registry in a temp folder.
. "$(dirname "$0")/build.sh"
out=$(dotnet build -nologo -v q tests/PConf.Tests/PConf.Tests.vbproj 2>&1) || { echo "$out"; exit 1; }
start_display
TMP=$(mktemp -d); mkdir -p "$TMP/home"
RUNNER=$(dotnet nuget locals global-packages -l | sed 's/^[^:]*: *//')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
cd tests/PConf.Tests/bin/Debug/net48 && HOME="$TMP/home" MONO_REGISTRY_PATH="$TMP/machine" mono "$RUNNER" PConf.Tests.dll -noshadow -parallel none
rc=$?
[ -n "$XVFB_PID" ] && kill $XVFB_PID && wait $XVFB_PID 2>/dev/null
rm -rf "$TMP"; exit $rc
