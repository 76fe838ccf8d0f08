#!/usr/bin/env bash
# Builds the program and its tests, starts the local database and runs the tests under Mono.
# Run it under an X server: xvfb-run -a -s "-screen 0 1400x900x24" bash tests/run.sh
set -uo pipefail
here=$(cd "$(dirname "$0")/.." && pwd)
export MONO_IOMAP=all
bash "$here/stubs/start-db.sh" || exit 1
dotnet build "$here/tests/RENLETO.Tests.vbproj" -nologo -v q || exit 1
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe"
cd "$here/tests/bin/Debug/net48" && rm -f results.xml
# The program keeps its settings in ~/.mono/registry: the tests get a home of their own.
HOME=$(mktemp -d) mono "$runner" RENLETO.Tests.dll -noshadow -parallel none -xml results.xml 2>&1 | grep -v '^SetWindowPos '
python3 - <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse('results.xml').getroot().find('assembly')
total, failed = int(a.get('total')), int(a.get('failed')) + int(a.get('errors'))
passed = int(a.get('passed'))
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed or passed == 0 or total != passed + int(a.get('skipped')) else 0)
PY
