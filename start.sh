#!/usr/bin/env bash
# Starts the recording program as its users start it, with the stand-ins it needs on this machine.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
bin="$here/src/VelleTixMain/bin/Debug/net48"
[ -f "$bin/VelleTixMain.exe" ] || { echo "Build first (see README)"; exit 1; }

# The portal stand-in, reached through the proxy setting; it and the openbox started below
# are stopped when the program ends.
eval "$(bash "$here/stubs/portal/portal.sh" start)"
wm=""
trap 'bash "$here/stubs/portal/portal.sh" stop; [ -z "$wm" ] || kill "$wm" 2>/dev/null' EXIT

# Player: .avi files open through xdg-open in ffplay, unless the user has a default player.
if [ -z "$(xdg-mime query default video/x-msvideo)" ]; then
    apps="${XDG_DATA_HOME:-$HOME/.local/share}/applications"
    mkdir -p "$apps"
    printf '[Desktop Entry]\nType=Application\nName=ffplay\nExec=ffplay -autoexit %%f\nMimeType=video/x-msvideo;\nNoDisplay=true\n' > "$apps/ffplay.desktop"
    xdg-mime default ffplay.desktop video/x-msvideo
fi

# Forms are activated only under a window manager: a bare display (Xvfb) gets openbox.
if ! xprop -root _NET_SUPPORTING_WM_CHECK 2>/dev/null | grep -q "window id"; then
    openbox & wm=$!
    sleep 1
fi

cd "$bin"
FONTCONFIG_FILE="$here/stubs/fonts/fonts.conf" LANG=ja_JP.UTF-8 MONO_IOMAP=all mono VelleTixMain.exe
