#!/usr/bin/env bash
# Starts the program under Mono with its stand-ins: the authentication stand-in runs while the
# program is open and stops when it closes.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/valvoria.vbproj -nologo -v q
dotnet build stubs/AuthenServer/AuthenServer.vbproj -nologo -v q
(cd stubs/AuthenServer/bin/Debug/net48 && exec mono AuthenServer.exe) &
server=$!
trap "kill $server" EXIT
cd src/bin/Debug/net48
mono valvoria.exe
