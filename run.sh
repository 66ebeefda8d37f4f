#!/bin/sh
# Builds and starts PConf with the stand-ins of stubs/.
. "$(dirname "$0")/build.sh"
start_display
# Windows would already hold the card's address: record lo's real one when the registry has none.
REG="${MONO_REGISTRY_PATH:-/etc/mono/registry}/LocalMachine/system/currentcontrolset/services/tcpip/parameters/interfaces/lo/values.xml"
if ! grep -qs IPAddress "$REG"; then
  set -- $(ip -4 -o addr show lo | awk '{split($4, a, "/"); print a[1], a[2]}')
  m=""; p=$2; for i in 1 2 3 4; do m="$m${m:+.}$(( p >= 8 ? 255 : p > 0 ? 256 - (1 << (8 - p)) : 0 ))"; p=$((p - 8)); done
  netsh.exe interface ipv4 set address name="lo" source=static address="$1" mask="$m"
fi
mono stubs/out/Printer.exe --address 127.0.0.142 --model "Branch Laser" & PRINTER_PID=$!
sleep 1
(cd src/bin/Debug/net48 && mono PConf.exe)
kill $PRINTER_PID
[ -n "$XVFB_PID" ] && kill $XVFB_PID
