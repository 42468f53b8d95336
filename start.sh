#!/usr/bin/env bash
# Builds SK5010, makes sure its database is there, and starts it (under Xvfb when no display is set).
set -e
cd "$(dirname "$0")"
./setup-db.sh sk5010
dotnet build -nologo -v q src/SK5010.vbproj
export MONO_IOMAP=all
# Mono's X input method crashes the program on F-keys under a window manager; the fields need none.
export MONO_WINFORMS_XIM_STYLE=disabled
if [ -n "$DISPLAY" ]; then exec mono src/bin/Debug/net48/SK5010.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Debug/net48/SK5010.exe "$@"
