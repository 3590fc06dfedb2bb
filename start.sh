#!/usr/bin/env bash
# Builds the program, starts the recording server stand-in on 127.0.0.1:4011 and runs
# MonitorStation under Mono. A line typed here goes to the stand-in's console (it sends an
# event); the stand-in stops when the program closes. Sound goes to the stand-in of stubs/Sound.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Elvivex.sln -nologo -v q
export ALSA_CONFIG_PATH="$PWD/stubs/Sound/asound.conf"
mono stubs/RecordingServer/bin/Debug/net48/RecordingServer.exe 4011 <&0 &
server=$!
trap 'kill $server 2>/dev/null' EXIT
MONO_IOMAP=all mono MonitorStation/bin/Debug/net48/MonitorStation.exe "$@"
