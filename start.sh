#!/usr/bin/env bash
# Starts the game-site stand-in (stubs/gamesite) with the example data, then JalteNor pointed at it
# through http_proxy. In JalteNor tick "Force insecure connections" and log in as demo / secret.
set -e
cd "$(dirname "$0")"
port=${PORT:-8089}
dotnet build -v q src/JalteNor.vbproj
dotnet build -v q stubs/gamesite/GameSite.vbproj
example=stubs/gamesite/example
mono stubs/gamesite/bin/Debug/net48/GameSite.exe "$port" demo secret $example/players.txt $example/stadium.txt "${VERSION:-0.0.1.9}" $example/downloads &
site=$!
trap 'kill $site' EXIT
export MONO_IOMAP=all http_proxy=http://127.0.0.1:$port
if [ -n "$DISPLAY" ]; then
    mono src/bin/Debug/net48/JalteNor.exe
else
    xvfb-run -a mono src/bin/Debug/net48/JalteNor.exe
fi
