#!/usr/bin/env bash
# Gets the stand-ins of stubs/ ready for the sample and the tests: the PDF printer (CUPS with
# cups-pdf) that ClsTablePrint prints to, and the Access ODBC driver stand-in over SQLite.
# Needs root (or sudo) for cupsd, lpadmin and unixODBC's driver list.
set -e
here=$(cd "$(dirname "$0")" && pwd)
sudo=""; [ "$(id -u)" = 0 ] || sudo=sudo
$sudo bash "$here/access-odbc/build.sh"
pgrep -x cupsd >/dev/null || { $sudo cupsd; sleep 1; }
lpstat -p PDF >/dev/null 2>&1 || $sudo lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null
$sudo lpadmin -d PDF
