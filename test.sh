#!/bin/sh
# Builds every part and runs all tests (form tests need a display: xvfb-run).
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
xvfb-run -a dotnet test VelvoMex.sln --no-build
