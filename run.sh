#!/bin/sh
# Builds and starts PConf with the stand-ins of stubs/.
. "$(dirname "$0")/build.sh"
start_display
cd src/bin/Debug/net48 && mono PConf.exe
[ -n "$XVFB_PID" ] && kill $XVFB_PID
