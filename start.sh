#!/usr/bin/env bash
# Builds, starts the GetMod stand-in with the account modder / getmod, then the program under Mono.
set -u
cd "$(dirname "$0")"
dotnet build src/rFactor2ModManagerPlus.vbproj -nologo -v q || exit 1
dotnet build stubs/GetMod/GetMod.vbproj -nologo -v q || exit 1

port=18765
mono stubs/GetMod/bin/Debug/net48/GetMod.exe $port modder:getmod &
server=$!
trap 'kill $server' EXIT
for i in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done

mkdir -p profile/AppData/Roaming
export MONO_IOMAP=all http_proxy=http://127.0.0.1:$port UserProfile=$PWD/profile
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then
    mono rFactor2ModManagerPlus.exe
else
    xvfb-run -a mono rFactor2ModManagerPlus.exe
fi
