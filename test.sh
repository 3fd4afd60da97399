#!/usr/bin/env bash
# Installs what the project needs (Debian packages; the rest comes from NuGet), builds both parts
# and the stand-ins, and runs every test under Xvfb. Prints "N passed, N failed" at the end.
set -uo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive MONO_IOMAP=all FONTCONFIG_FILE="$PWD/fonts.conf"
apt-get update -qq >/dev/null && apt-get install -y -qq mono-complete xvfb xauth sqlite3 gcc socat fonts-droid-fallback >/dev/null
# The start-up registry and the trial server are named by .example hosts: point them here.
for h in posserver.example www.posserver.example service.example startup.example; do
  grep -q " $h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
log=$(mktemp)
for t in tests/*/; do
  xvfb-run -a dotnet test "$t" 2>&1 | tee -a "$log" | grep -E "^(Passed|Failed)!| error |^ +Failed |Error Message|^ +(Assert|Expected|Actual|Collection)"
done
pkill -f "Server.exe data=" || true
pass=0; fail=0
for n in $(grep -oE "Passed: +[0-9]+" "$log" | grep -oE "[0-9]+"); do pass=$((pass+n)); done
for n in $(grep -oE "Failed: +[0-9]+" "$log" | grep -oE "[0-9]+"); do fail=$((fail+n)); done
grep -q " error " "$log" && fail=$((fail+1))
echo "$pass passed, $fail failed"
[ "$fail" -eq 0 ] && [ "$pass" -gt 0 ]
