#!/usr/bin/env bash
# Builds and starts the installer with its download (the setting DownloadUrl) pointed at the stand-in
# of the vendor's server, stubs/VendorServer, on 127.0.0.1:8765. Runs under Xvfb unless DISPLAY is set.
set -e
cd "$(dirname "$0")"
dotnet build src && dotnet build stubs/VendorServer
served=$(mktemp -d)
mkdir -p "$served/AHOBXL" ~/Desktop
echo "placeholder program, served by the stand-in" > "$served/AHOBXL/AHOBXL.zip"
sed -i 's#<value>[^<]*</value>#<value>http://127.0.0.1:8765/AHOBXL/AHOBXL.zip</value>#' src/bin/Debug/net48/AHOBXLKurulumu.exe.config
mono stubs/VendorServer/bin/Debug/net48/VendorServer.exe "$served" 8765 &
trap "kill $!" EXIT
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then mono src/bin/Debug/net48/AHOBXLKurulumu.exe
else xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Debug/net48/AHOBXLKurulumu.exe; fi
