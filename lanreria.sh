#!/bin/bash
# Starts LANRERIA under Mono (German culture, Windows paths), under Xvfb when there is no display.
# Build first with ./test.sh.
here=$(cd "$(dirname "$0")" && pwd)
export LANG=de_DE.UTF-8 MONO_IOMAP=all PATH="$here/stubs:$PATH"
cmd=(mono "$here/001_LANRERIA/src/bin/Debug/LANRERIA.exe" "$@")
if [ -z "$DISPLAY" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" "${cmd[@]}"; fi
exec "${cmd[@]}"
