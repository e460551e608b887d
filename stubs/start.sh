#!/bin/bash
# Starts the stand-in host with the plug-in: stubs/start.sh [/p PROFILE] [drawing.dxf]
here="$(cd "$(dirname "$0")" && pwd)"
bash "$here/install.sh" || exit 1
export MONO_IOMAP=all
host="$here/../src/bin/Debug/net48/acad.exe"
if [ -n "$DISPLAY" ]; then exec mono "$host" "$@"; fi
exec xvfb-run -a mono "$host" "$@"
