#!/usr/bin/env bash
# Stand-in for the update server, not a server: it publishes a release as files that the program
# reads through file:// URLs at its downloadLinkLocation setting (default file:///tmp/ssp-update/):
# version.txt holds the latest version and link.txt the URL of the file to download, a copy of the
# built SSPValManager.exe named SSPValManager-VERSION.exe; neither ends in a newline.
# Usage: bash stubs/update/ci-start.sh [VERSION]  (else $SSP_UPDATE_VERSION, else 0.0.0.0, which is
# older than any build, so the program finds itself up to date).
set -euo pipefail
cd "$(dirname "$0")/../.."
dir=/tmp/ssp-update
version="${1:-${SSP_UPDATE_VERSION:-0.0.0.0}}"
mkdir -p "$dir"
file="$dir/SSPValManager-$version.exe"
cp 008_SSPValManager/src/bin/Debug/SSPValManager.exe "$file" 2>/dev/null || printf 'SSPValManager %s' "$version" > "$file"
printf '%s' "$version" > "$dir/version.txt"
printf 'file://%s' "$file" > "$dir/link.txt"
echo "update location file://$dir/ offers version $version"
