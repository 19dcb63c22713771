#!/usr/bin/env bash
# Builds both parts and runs all their tests. Installs the Debian packages that are missing,
# starts Xvfb, MariaDB (001_LibraryTorvovik/db/mariadb.sh) and the stand-in servers
# (stubs/servers.py), runs dotnet test, and stops what it started. Exits non-zero when a test fails.
set -u
here=$(cd "$(dirname "$0")" && pwd)
packages="mono-devel libmono-system-windows-forms4.0-cil libmono-system-web-services4.0-cil xvfb
          mariadb-server unixodbc odbc-mariadb python3-pyftpdlib"
missing=$(for p in $packages; do dpkg -s "$p" > /dev/null 2>&1 || echo "$p"; done)
if [ -n "$missing" ]; then
    apt-get update -q && DEBIAN_FRONTEND=noninteractive apt-get install -y -q $missing > /dev/null || exit 1
fi
work=$(mktemp -d)
trap 'kill $xvfb $stubs $(cat "$work/db/mariadb.pid" 2> /dev/null) 2> /dev/null; pkill -f "$here/tests/webxml\.Tests/bin/.*/webxml\.exe"; rm -rf "$work"' EXIT
export DISPLAY=:77 MONO_IOMAP=all WEBXML_FTP_ROOT="$work/ftp"
Xvfb :77 -screen 0 1024x768x24 > /dev/null 2>&1 & xvfb=$!
/usr/bin/python3 "$here/stubs/servers.py" "$work/ftp" > "$work/stubs.log" 2>&1 & stubs=$!
bash "$here/001_LibraryTorvovik/db/mariadb.sh" "$work/db" || exit 1
status=0
for project in LibraryTorvovik.Tests webxml.Tests; do
    dotnet test "$here/tests/$project" || status=1
done
exit $status
