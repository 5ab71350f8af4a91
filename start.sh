#!/bin/sh
# Starts the program under Mono with the GDS stand-in running, as a user starts it.
# Usage: ./start.sh [query]   GDS_FOLDER: the folder the GDS stand-in searches (default: the last one).
# The program runs under a copy of mono named "Google Desktop Extreme", so that its process has the
# name that the deskbar plug-in looks for (Mono names another process after its executable).
here=$(cd "$(dirname "$0")" && pwd)
gds="$here/stubs/GoogleDesktop/bin/Debug/net48/GoogleDesktop.exe"
bin="$here/002_GoogleDesktopExtreme/src/bin/Debug/net48"
pgrep -f "$gds" >/dev/null || { ("$gds" $GDS_FOLDER >/dev/null 2>&1 &); sleep 1; }
# Mono's shell-execute reaches xdg-open only through this hook; stubs/Opener/xdg-open records what
# it is asked to open (in $GDX_OPENED, default ~/gdx-opened.txt).
opener="$here/stubs/Opener"
[ -f "$opener/gdx-open.so" ] || gcc -shared -fPIC -o "$opener/gdx-open.so" "$opener/gdx-open.c" -ldl
export LD_PRELOAD="$opener/gdx-open.so" PATH="$opener:$PATH"
mono=$(readlink -f "$(command -v mono)")
ln -f "$mono" "$bin/Google Desktop Extreme" 2>/dev/null || cp "$mono" "$bin/Google Desktop Extreme"
cd "$bin" && exec "./Google Desktop Extreme" "Google Desktop Extreme.exe" "$@"
