#!/usr/bin/env bash
# Stops the stand-in SSP device that start-device.sh started at LINK (default /dev/ttyUSB9): ends
# exactly the two processes it recorded and removes the link and its state folder.
link="${1:-/dev/ttyUSB9}"
state="/tmp/ssp-standin/$(printf %s "$link" | tr / _)"
for f in pid socat.pid; do
  [ -f "$state/$f" ] && kill "$(cat "$state/$f")" 2>/dev/null
done
sleep 0.2
[ -L "$link" ] && rm -f "$link"
rm -rf "$state"
exit 0
