#!/usr/bin/env bash
# Starts Fensavo: builds if needed, runs the install step (install.sh) on a first start, then bin/WelvoRia.exe under
# Mono, on the display when there is one, else in Xvfb. Argument: the language of a first install, 1031 or 1036.
set -eu
cd "$(dirname "$0")"
[ -f bin/WelvoRia.exe ] || dotnet build Fensavo.sln -nologo -v q
[ -f bin/Fensavo.mdb ] && [ -f bin/KPAOfflineIni.xml ] || ./install.sh "${1:-1031}"
cd bin
if [ -n "${DISPLAY:-}" ]; then exec mono WelvoRia.exe; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono WelvoRia.exe
