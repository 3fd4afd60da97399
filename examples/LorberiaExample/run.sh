#!/bin/sh
# Builds and runs the Lorberia example against the device stand-in (stubs/coredll). socat makes the scanner's
# serial line: the library opens COM3: (relative to the working folder), the stand-in writes the barcode to the
# other end, scanport; libptyshim.so lets Mono's SerialPort open a pseudo-terminal.
set -e
cd "$(dirname "$0")"
dotnet build -nologo -v q
cd bin/Debug
rm -f printer.txt
socat pty,raw,echo=0,link=COM3: pty,raw,echo=0,link=scanport &
SOCAT=$!
sleep 1
COREDLL_PRINTER_OUT=printer.txt COREDLL_RFID_TAG=02000102030000000000 COREDLL_SCAN_BARCODE=6901234567892 \
COREDLL_SCAN_PORT=scanport LD_PRELOAD="$PWD/libptyshim.so" mono LorberiaExample.exe || true
kill $SOCAT
wait $SOCAT || true
echo "--- printer output (printer.txt) ---"
cat printer.txt
