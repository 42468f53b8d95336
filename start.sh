#!/usr/bin/env bash
# Builds SK5010, makes sure its database is there, and starts it (under Xvfb when no display is set).
set -e
cd "$(dirname "$0")"
./setup-db.sh sk5010
dotnet build -nologo -v q src/SK5010.vbproj
export MONO_IOMAP=all
if [ -n "$DISPLAY" ]; then exec mono src/bin/Debug/net48/SK5010.exe "$@"; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono src/bin/Debug/net48/SK5010.exe "$@"
