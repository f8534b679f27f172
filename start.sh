#!/usr/bin/env bash
# Starts the program: PostgreSQL and the database h0501ys (made from the schema and demo data when absent),
# the common settings file beside the exe (when absent), then the exe under mono on $DISPLAY, or under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash scripts/db.sh h0501ys
[ -f src/bin/Release/net48/H0501YS.exe ] || dotnet build src/H0501YS.vbproj -c Release -nologo -v q
cd src/bin/Release/net48
[ -f INI/NnsCommon.xml ] || cp ../../../../stubs/NnsCommon.xml INI/NnsCommon.xml
export MONO_IOMAP=all FONTCONFIG_FILE=$PWD/../../../../scripts/fonts.conf
if [ -n "${DISPLAY:-}" ]; then exec mono H0501YS.exe; else exec xvfb-run -a -s "-screen 0 1280x1024x24" mono H0501YS.exe; fi
