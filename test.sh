#!/usr/bin/env bash
# Builds everything and runs the tests under Xvfb, with the GetMod stand-in behind http_proxy.
set -u
cd "$(dirname "$0")"
dotnet build tests/ModManagerTests.vbproj -nologo -v q || exit 1
dotnet build stubs/GetMod/GetMod.vbproj -nologo -v q || exit 1

port=18766
mono stubs/GetMod/bin/Debug/net48/GetMod.exe $port tester:secret > /dev/null &
server=$!
trap 'kill $server' EXIT
for i in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done

# The tests rewrite the registry, so they get a home (and Mono registry) of their own.
export MONO_IOMAP=all http_proxy=http://127.0.0.1:$port HOME=$(mktemp -d)
xvfb-run -a dotnet test tests/ModManagerTests.vbproj --no-build
