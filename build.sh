#!/bin/sh
# Sourced by run.sh and test.sh: installs what is missing, builds src/ and stubs/, sets the environment.
cd "$(dirname "$0")" || exit 1
ROOT=$(pwd)
if ! dpkg -s mono-devel libmono-system-windows-forms4.0-cil xvfb >/dev/null 2>&1; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mono-devel libmono-system-windows-forms4.0-cil xvfb >/dev/null || exit 1
fi
for p in stubs/*/*.vbproj src/PConf.vbproj; do
  out=$(dotnet build -nologo -v q "$p" 2>&1) || { echo "$out"; exit 1; }
done
export MONO_IOMAP=all MONO_PATH="$ROOT/stubs/out" PATH="$ROOT/stubs/bin:$PATH" MONO_BROWSER_ENGINE=webkit
# start_display: uses $DISPLAY, or starts Xvfb on a free display and says which.
start_display() {
  [ -n "$DISPLAY" ] && return
  n=90; while [ -e /tmp/.X$n-lock ]; do n=$((n + 1)); done
  Xvfb :$n -screen 0 1280x1024x24 >/dev/null 2>&1 & XVFB_PID=$!
  export DISPLAY=:$n; sleep 1; echo "Started Xvfb on display $DISPLAY"
}
