#!/usr/bin/env bash
# Starts the launcher as a user would here: the stand-in server, then the built launcher under Mono.
# Without a DISPLAY it runs on Xvfb :99 (left running, to look at with screenshots).
set -e
cd "$(dirname "$0")"
bash stubs/server.sh
dotnet build -nologo -v q src
if [ -z "$DISPLAY" ]; then
    export DISPLAY=:99
    [ -e /tmp/.X11-unix/X99 ] || { Xvfb :99 -screen 0 1024x768x24 -nolisten tcp & sleep 2; }
fi
MONO_IOMAP=all mono src/bin/Debug/net48/JustBusinessLauncher.exe
