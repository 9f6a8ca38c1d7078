# Sourced by test.sh and start.sh: builds and starts the geocoding stand-in on 127.0.0.1:8765 and
# stops it when the calling script ends.
dotnet build stubs/GeoCode -c Release -nologo -v q
mono stubs/GeoCode/bin/Release/net48/GeoCode.exe 8765 &
dienste=$!
trap 'kill $dienste' EXIT
until (exec 3<>/dev/tcp/127.0.0.1/8765) 2>/dev/null; do sleep 0.2; done
