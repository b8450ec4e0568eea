#!/usr/bin/env bash
# Builds both parts and the tests, then runs the tests with xunit's console runner under mono and
# Xvfb. The tests get a new home folder, so a new registry: a new install, in its trial period.
set -e
cd "$(dirname "$0")/.."
bash stubs/setup.sh
dotnet build tests/TablePrint.Tests/TablePrint.Tests.vbproj
home=$(mktemp -d)
cd tests/TablePrint.Tests/bin/Debug/net48
HOME="$home" MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" mono xunit.console.exe TablePrint.Tests.dll -noshadow
