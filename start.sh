#!/usr/bin/env bash
# Builds and starts the program under Mono, on a virtual display where there is none, with the
# geocoding stand-in and the FTP server beside it; both stop when the program ends.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src -c Release -nologo -v q
source stubs/dienste.sh
programm=src/bin/Release/net48/GMapsErzeugen.exe
sed -i 's|<value>[^<]*/geocode/xml</value>|<value>http://127.0.0.1:8765/maps/api/geocode/xml</value>|' $programm.config
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono $programm
else
  xvfb-run -a -s "-screen 0 1024x768x24" mono $programm
fi
