#!/bin/sh
# Builds every part and runs all tests (form tests need a display: xvfb-run).
set -e
cd "$(dirname "$0")"
export MONO_IOMAP=all
dotnet build VelvoMex.sln
xvfb-run -a dotnet test VelvoMex.sln --no-build
