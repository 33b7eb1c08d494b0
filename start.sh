#!/bin/sh
# Starts the updater in the main program's folder $1 (it holds Version.txt), against the stand-in update server.
cd "$(dirname "$0")" || exit 1
dotnet build stubs/ImageUP/ImageUP.vbproj && dotnet build src/Updater.vbproj || exit 1
sed -i 's#https://updates.example/#http://127.0.0.1:8765/#' src/bin/Debug/net48/Updater.exe.config
python3 -m http.server 8765 --bind 127.0.0.1 --directory stubs/server >/dev/null 2>&1 &
SERVER=$!
cd "$1" && MONO_IOMAP=all mono "$OLDPWD/src/bin/Debug/net48/Updater.exe"
kill $SERVER
