#!/usr/bin/env bash
# Starts the program: PostgreSQL and the database h0501ys (made from the schema and demo data when absent),
# the CUPS printer queue NNS-PRINTER (when there is none),
# the common settings file beside the exe (when absent), then the exe under mono on $DISPLAY, or under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
bash scripts/db.sh h0501ys
pgrep -x cupsd >/dev/null || cupsd
lpstat -v 2>/dev/null | grep -q . || lpadmin -p NNS-PRINTER -E -v file:///dev/null
[ -f src/bin/Release/net48/H0501YS.exe ] || dotnet build src/H0501YS.vbproj -c Release -nologo -v q
cd src/bin/Release/net48
[ -f INI/NnsCommon.xml ] || cp ../../../../stubs/NnsCommon.xml INI/NnsCommon.xml
export MONO_IOMAP=all FONTCONFIG_FILE=$PWD/../../../../scripts/fonts.conf
if [ -n "${DISPLAY:-}" ]; then exec mono H0501YS.exe; else exec xvfb-run -a -s "-screen 0 1280x1024x24" mono H0501YS.exe; fi
