#!/usr/bin/env bash
# Starts BRINOTOR: the printer, the build, then the program on the data folder BRINOTOR_DATA
# (default: ~/brinotor-data). Under no display it runs inside xvfb-run.
set -e
cd "$(dirname "$0")/.."
bash tools/cups-pdf.sh
dotnet build -v q src/BRINOTOR.vbproj
export BRINOTOR_DATA="${BRINOTOR_DATA:-$HOME/brinotor-data/}" LANG=ja_JP.UTF-8 MONO_IOMAP=all
if [ -z "$DISPLAY" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Debug/net48/BRINOTOR.exe
fi
exec mono src/bin/Debug/net48/BRINOTOR.exe
