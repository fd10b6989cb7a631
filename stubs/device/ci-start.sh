#!/usr/bin/env bash
# Builds the native stand-ins of stubs/device into stubs/device/native/ (skipped when up to date):
# libptyioctl.so (LD_PRELOAD, lets SerialPort open a pty) and libUser32.so (User32 calls).
set -euo pipefail
d="$(cd "$(dirname "$0")/native" && pwd)"
build() { # out src extra-flags
  if [ ! -f "$d/$1" ] || [ "$d/$2" -nt "$d/$1" ]; then
    gcc -shared -fPIC -O2 -Wall -o "$d/$1" "$d/$2" $3
  fi
}
build libptyioctl.so ptyioctl.c -ldl
build libUser32.so user32.c ""
