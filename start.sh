#!/usr/bin/env bash
# Builds (when needed) and starts the program under Mono; inside Xvfb when no display is set.
# Arguments are handed to the program as its command line.
set -u
cd "$(dirname "$0")"
bash .ci/printer.sh >/dev/null || echo "start.sh: no printer stand-in (CUPS)" >&2
dotnet build src/SK2551.vbproj -nologo -v q || exit 1
cd src/bin/Debug/net48
export MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" mono SK2551.exe "$@"; fi
exec mono SK2551.exe "$@"
