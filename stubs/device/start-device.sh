#!/usr/bin/env bash
# Starts the stand-in SSP device (stubs/device) in the background: a socat pty pair whose program
# end is LINK (default /dev/ttyUSB9, which Mono's SerialPort.GetPortNames lists) and the stand-in on
# the other end. Returns once the device is ready. Stop it with stop-device.sh LINK.
# Usage: start-device.sh nv200|nv11|payout|hopper|twin [LINK] [stand-in options, e.g. --key HEX --levels 5,5]
# Control lines ("note 3", "coin 100", "state") go to the FIFO printed as CONTROL; the log is LOG.
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
kind="${1:?usage: start-device.sh nv200|nv11|payout|hopper|twin [LINK] [options]}"
link="${2:-/dev/ttyUSB9}"
shift $(( $# < 2 ? $# : 2 ))
state="/tmp/ssp-standin/$(printf %s "$link" | tr / _)"
exe="$here/SSPDeviceStandIn/bin/Debug/SSPDeviceStandIn.exe"

bash "$here/ci-start.sh"
[ -f "$exe" ] || dotnet build "$here/SSPDeviceStandIn/SSPDeviceStandIn.csproj" -nologo -v q >/dev/null
bash "$here/stop-device.sh" "$link" >/dev/null 2>&1 || true
mkdir -p "$state"
mkfifo "$state/ctl"
socat PTY,link="$link",raw,echo=0 PTY,link="$state/dev",raw,echo=0 >"$state/socat.log" 2>&1 &
echo $! >"$state/socat.pid"
for _ in $(seq 50); do [ -e "$link" ] && [ -e "$state/dev" ] && break; sleep 0.1; done
mono "$exe" --port "$state/dev" --kind "$kind" --control "$state/ctl" "$@" >"$state/log" 2>&1 </dev/null &
echo $! >"$state/pid"
for _ in $(seq 100); do grep -q "ready" "$state/log" 2>/dev/null && break; sleep 0.1; done
grep -q "ready" "$state/log" || { cat "$state/log" >&2; bash "$here/stop-device.sh" "$link"; exit 1; }
echo "LINK=$link CONTROL=$state/ctl LOG=$state/log"
