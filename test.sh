#!/bin/sh
# Builds every part and runs all tests (the form tests run on an Xvfb display).
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
# Print jobs go to CUPS' PDF printer (shared/DESIGN.md).
if ! lpstat -p PDF >/dev/null 2>&1; then
    pgrep -x cupsd >/dev/null || cupsd
    sleep 1
    lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
    lpadmin -d PDF
fi
dotnet build VelvoMex.sln
mkdir -p ~/Desktop   # Mono's save dialog saves nothing while ~/Desktop is missing (README, log file out)
# One display for all tests; Xvfb writes its number once it accepts clients.
Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp -noreset 3>/tmp/velvomex-xvfb.$$ &
XVFB=$!
trap 'kill $XVFB; rm -f /tmp/velvomex-xvfb.$$' EXIT
while [ ! -s /tmp/velvomex-xvfb.$$ ]; do sleep 0.2; done
export DISPLAY=:$(cat /tmp/velvomex-xvfb.$$)
dotnet test VelvoMex.sln --no-build -m:1   # one test project at a time: parallel first connections to the display were refused now and then
