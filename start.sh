#!/bin/bash
# Builds PriteTix and starts it under Mono in its output folder, which holds CONFIG.ADI, with the
# switch controller stand-in serving COM<PortNo> there. Needs a display (DISPLAY).
set -e
root=$(cd "$(dirname "$0")" && pwd)
dotnet build "$root/src" -nologo -v q
cd "$root/src/bin/Debug/net48"
port=$(grep -ao '<PortNo:[0-9]*>[0-9]*' CONFIG.ADI | sed 's/.*>//')
port=COM${port:-3}
bash "$root/stubs/switch-device.sh" "$port" &
trap "kill $!" EXIT
for i in $(seq 50); do [ -e "$port" ] && break; sleep 0.1; done
bash "$root/stubs/preload.sh" mono PriteTix.exe
