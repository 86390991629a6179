#!/usr/bin/env bash
# Starts the recording program as its users start it, with the stand-ins it needs on this machine.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
bin="$here/002_VelleTixMain/src/bin/Debug/net48"
[ -f "$bin/VelleTixMain.exe" ] || { echo "Build first (see README)"; exit 1; }

# Player: .avi files open through xdg-open in ffplay.
apps="${XDG_DATA_HOME:-$HOME/.local/share}/applications"
mkdir -p "$apps"
printf '[Desktop Entry]\nType=Application\nName=ffplay\nExec=ffplay -autoexit %%f\nMimeType=video/x-msvideo;\nNoDisplay=true\n' > "$apps/ffplay.desktop"
xdg-mime default ffplay.desktop video/x-msvideo

cd "$bin"
MONO_IOMAP=all exec mono VelleTixMain.exe
