#!/usr/bin/env bash
# Builds and starts the program under Mono, on a virtual display where there is none.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src -c Release -nologo -v q
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono src/bin/Release/net48/GMapsErzeugen.exe
else
  xvfb-run -a -s "-screen 0 1024x768x24" mono src/bin/Release/net48/GMapsErzeugen.exe
fi
