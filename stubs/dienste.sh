# Sourced by test.sh and start.sh: builds and starts the geocoding stand-in on 127.0.0.1:8765 and
# Debian's FTP server pyftpdlib on 127.0.0.1:2121 (user ov, password geheim, folder
# /tmp/GMapsErzeugen-ftp), and stops both when the calling script ends.
dotnet build stubs/GeoCode -c Release -nologo -v q
mono stubs/GeoCode/bin/Release/net48/GeoCode.exe 8765 &
geocode=$!
mkdir -p /tmp/GMapsErzeugen-ftp
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 2121 -w -u ov -P geheim -d /tmp/GMapsErzeugen-ftp 2>/dev/null &
ftp=$!
trap 'kill $geocode $ftp' EXIT
for port in 8765 2121; do
  until (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 0.2; done
done
