#!/usr/bin/env bash
# Builds the program and its tests, starts PostgreSQL and the SQL Server stand-in (and Xvfb when
# there is no display), then runs the tests under Mono. The last line reads "N passed, N failed".
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
bash "$root/stubs/SqlServer/start.sh"
if [ -z "${DISPLAY:-}" ]; then
    Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    export DISPLAY=:97
    sleep 1
fi
dotnet build "$root/tests/TablesSearch.Tests.vbproj" -nologo -v q
cd "$root/tests/bin/Debug/net48"
rm -f PELRELIX_TablesSearch_PersonalConfig.xml results.xml
# Mono may crash while finalizing forms at exit, after the results are written, so the results
# decide, not the runner's exit code.
MONO_IOMAP=all LANG=ja_JP.UTF-8 timeout 1200 mono xunit.console.exe TablesSearch.Tests.dll -noshadow -noappdomain -parallel none -xml results.xml || true
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse('results.xml').getroot().find('assembly')
failed = int(a.get('failed')) + int(a.get('errors', 0))
print(f"{int(a.get('passed'))} passed, {failed} failed")
sys.exit(1 if failed or int(a.get('total')) == 0 else 0)
PY
