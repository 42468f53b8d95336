#!/usr/bin/env bash
# Builds SK5010 and its tests, makes sure PostgreSQL, the test database ($TEST_DB, default sk5010_test)
# and the cups-pdf printer are there, and runs the tests under Xvfb.
set -e
cd "$(dirname "$0")"
db=${TEST_DB:-sk5010_test}
./setup-db.sh "$db"
if command -v cupsd >/dev/null; then
  pgrep -x cupsd >/dev/null || cupsd
  lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd -E
fi
dotnet build -nologo -v q tests/Tests.vbproj
out=tests/bin/Debug/net48
# The tests start from the shipped settings, pointed at the test database.
sed "s/Database=[A-Za-z0-9_]*</Database=$db</" src/INI/初期設定.xml > "$out/INI/初期設定.xml"
export MONO_IOMAP=all
rm -f "$out/results.xml"
status=0
xvfb-run -a -s "-screen 0 1280x1024x24" mono "$out/xunit.console.exe" "$out/Tests.dll" -noappdomain -parallel none -xml "$out/results.xml" "$@" || status=$?
sed -n 's/.*<assembly .* passed="\([0-9]*\)" failed="\([0-9]*\)".*/\1 passed, \2 failed/p' "$out/results.xml"
exit $status
