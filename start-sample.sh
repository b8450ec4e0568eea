#!/usr/bin/env bash
# Builds and starts the sample program (FrmTest印刷) under mono, on $DISPLAY if one is set and
# else under Xvfb, with the PDF printer and the stand-ins of stubs/.
set -e
cd "$(dirname "$0")"
bash stubs/setup.sh
dotnet build 001_TestTablePrintBarcode/src/TestTablePrintBarcode.vbproj
cd 001_TestTablePrintBarcode/src/bin/Debug/net48
export MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then exec mono TestTablePrintBarcode.exe; fi
exec xvfb-run -a -s "-screen 0 1280x1024x24" mono TestTablePrintBarcode.exe
