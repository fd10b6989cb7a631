#!/usr/bin/env bash
# Starts SSPValManager (008's built exe) under Mono with the stand-ins: every stubs/*/ci-start.sh
# (as .ci/run does) and a stand-in SSP device (stubs/device) on /dev/ttyUSB9, or $SSP_DEVICE_LINK.
# Usage: ./start.sh [nv200|nv11|payout|hopper|twin|none] [stand-in options, e.g. --key HEX --levels 5,5]
# Insert a note or coin meanwhile: echo "note 3" > CONTROL (the path start-device.sh prints).
set -euo pipefail
cd "$(dirname "$0")"
kind="${1:-nv200}"
shift $(( $# > 0 ? 1 : 0 ))
exe=008_SSPValManager/src/bin/Debug/SSPValManager.exe
[ -f "$exe" ] || dotnet build SSPValManager.sln -nologo -v q
for s in stubs/*/ci-start.sh; do bash "$s"; done
link="${SSP_DEVICE_LINK:-/dev/ttyUSB9}"
if [ "$kind" != none ]; then
  bash stubs/device/start-device.sh "$kind" "$link" "$@"
  trap 'bash stubs/device/stop-device.sh "$link"' EXIT
fi
native="$PWD/stubs/device/native"
export MONO_IOMAP=all
export LD_PRELOAD="$native/libptyioctl.so${LD_PRELOAD:+:$LD_PRELOAD}"
export LD_LIBRARY_PATH="$native${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
if [ -z "${DISPLAY:-}" ]; then xvfb-run -a mono "$exe"; else mono "$exe"; fi
