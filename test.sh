#!/usr/bin/env bash
# Installs what a new machine lacks, builds the program and its tests, starts the geocoding
# stand-in and the FTP server, and runs the tests under Mono on a virtual display.
set -euo pipefail
cd "$(dirname "$0")"
fehlt=""
for paket in mono-complete xvfb xauth python3-pyftpdlib; do
  dpkg -s "$paket" >/dev/null 2>&1 || fehlt="$fehlt $paket"
done
if [ -n "$fehlt" ]; then
  als=""; [ "$(id -u)" = 0 ] || als=sudo
  $als apt-get update -qq
  DEBIAN_FRONTEND=noninteractive $als apt-get install -y -qq --no-install-recommends $fehlt
fi
dotnet build src -c Release -nologo -v q
dotnet build tests -c Release -nologo -v q
source stubs/dienste.sh
pakete=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')
# The tests save settings and write the protocol file in a home folder of their own.
export MONO_IOMAP=all HOME="$(mktemp -d)"
timeout 600 xvfb-run -a mono "$pakete/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Release/net48/GMapsErzeugen.Tests.exe -parallel none -appdomains required
