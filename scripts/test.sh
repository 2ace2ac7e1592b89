#!/usr/bin/env bash
# MT0742 をビルドし、テスト用データベースを作り直して全テストを走らせる。最後に「N passed, N failed」を出す
set -e
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
if command -v psql >/dev/null && service postgresql status >/dev/null 2>&1; then
  su postgres -c "psql -qc 'DROP DATABASE IF EXISTS mt0742_test'" >/dev/null
fi
MT0742_EXTRA_DB=mt0742_test source "$ROOT/scripts/setup.sh"
dotnet build "$ROOT/tests/MT0742.Tests.vbproj" -nologo -v q
cd "$ROOT/tests/bin/Debug/net48"
set +e
timeout "${TEST_TIMEOUT:-1500}" mono xunit.console.exe MT0742.Tests.dll -noshadow -parallel none -xml "$ROOT/tests/TestResults.xml" "$@"
rc=$?
set -e
if [ -f "$ROOT/tests/TestResults.xml" ]; then
  python3 - "$ROOT/tests/TestResults.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
print(f"{a.get('passed')} passed, {int(a.get('failed')) + int(a.get('errors', 0))} failed")
PY
else
  echo "0 passed, 1 failed"
fi
exit $rc
