#!/usr/bin/env bash
# Starts the program with its stand-ins, in the current folder (where the program keeps its
# files): the GPS on the program's port (the saved one, else COM0) and the tracking server on
# port 8123, which also answers for the map hosts through http_proxy. Ends them when the program ends.
set -e
top=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$top/src/finduYou.vbproj" -v q -nologo
dotnet build "$top/stubs/tracker/Tracker.vbproj" -v q -nologo
port=$(sed -n 4p '\My Documents\finduSave.txt' 2>/dev/null || true)
trap 'kill 0' EXIT
"$top/stubs/gps.sh" "COM${port:-0}" 2>gps.log &
mono "$top/stubs/tracker/bin/Debug/net48/Tracker.exe" 8123 >tracker.log &
http_proxy=http://127.0.0.1:8123 mono "$top/src/bin/Debug/net48/finduYou.exe"
