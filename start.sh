#!/usr/bin/env bash
# Starts the program: MariaDB and the stand-ins (db/start.sh), then LanleTo under Mono
# (under Xvfb where there is no display).
set -euo pipefail
cd "$(dirname "$0")"
bash db/start.sh
dotnet build LanleTo/src/LanleTo.vbproj -nologo -v q
export MONO_IOMAP=all
exe=LanleTo/src/bin/Debug/LanleTo.exe
if [ -n "${DISPLAY:-}" ]; then exec mono "$exe"; else exec xvfb-run -a mono "$exe"; fi
