#!/usr/bin/env bash
# Builds the program and the chat server replacement (stubs/ChatServer), starts the replacement on
# loopback and the program pointed at it, until the program, and any restart of it (Log out, Apply
# and Save), has ended. Usage: ./start.sh [SERVER_VERSION]
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src -v q -nologo
dotnet build stubs/ChatServer -v q -nologo
port=${GIC_PORT:-8787}
mono stubs/ChatServer/bin/Debug/net48/ChatServer.exe "$port" "${1:-4.1}" &
server=$!
trap 'kill $server' EXIT
sleep 1
export GIC_SERVER=http://127.0.0.1:$port GIC_TTS=http://127.0.0.1:$port MONO_IOMAP=all
export ALSA_CONFIG_PATH=/usr/share/alsa/alsa.conf:$PWD/stubs/asound.conf
program='mono src/bin/Debug/net48/GmodInterChatWeb.exe; while pgrep -f "^[^ ]*mono .*GmodInterChatWeb.exe" >/dev/null; do sleep 1; done'
if [ -z "${DISPLAY:-}" ]; then
  xvfb-run -a -s "-screen 0 1280x800x24" bash -c "openbox & $program"
else
  bash -c "$program"
fi
