#!/usr/bin/env bash
# Builds and starts the program under Xvfb (display :99, auth file /tmp/torbezo.xauth, so that a
# screenshot can reach it: XAUTHORITY=/tmp/torbezo.xauth DISPLAY=:99 import -window root shot.png).
set -e
cd "$(dirname "$0")"
dotnet build 002_TORBEZO/src -nologo -v q
cd 002_TORBEZO/src/bin/Debug
FONTCONFIG_FILE="$PWD/../../../../fonts.conf" MONO_IOMAP=all exec xvfb-run -n 99 -s "-screen 0 800x600x24" -f /tmp/torbezo.xauth mono TORBEZO.exe
