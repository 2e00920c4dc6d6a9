#!/usr/bin/env bash
# Builds and starts iMinilog under Mono (Xvfb when there is no screen). Arguments go to the program
# (the first one, when given, is the database path).
cd "$(dirname "$0")"
export MONO_IOMAP=all
. ./stubs/env.sh 2>/dev/null
dotnet build iMinilog/src/iMinilog.vbproj -nologo -v q || exit 1
exe=iMinilog/src/bin/Debug/iMinilog.exe
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$exe" "$@"
fi
exec mono "$exe" "$@"
