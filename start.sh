#!/usr/bin/env bash
# Builds and starts the program under Xvfb (display :99, auth file /tmp/torbezo.xauth, so that a
# screenshot can reach it: XAUTHORITY=/tmp/torbezo.xauth DISPLAY=:99 import -window root shot.png).
set -e
cd "$(dirname "$0")"
dotnet build 002_TORBEZO/src -nologo -v q
# The server stand-in for online work, on 8089 and on 80 where the start-up registry's .example
# host names lead (pointed here); it stops with the program. Log: /tmp/torbezo-server.log.
for h in posserver.example www.posserver.example service.example startup.example; do
  grep -q " $h\$" /etc/hosts || echo "127.0.0.1 $h" >> /etc/hosts
done
dotnet build stubs/Server -nologo -v q
mono stubs/Server/bin/Debug/Server.exe 8089 80 > /tmp/torbezo-server.log 2>&1 &
trap "kill $!" EXIT
cd 002_TORBEZO/src/bin/Debug
FONTCONFIG_FILE="$PWD/../../../../fonts.conf" MONO_IOMAP=all xvfb-run -n 99 -s "-screen 0 800x600x24" -f /tmp/torbezo.xauth mono TORBEZO.exe
