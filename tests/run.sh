#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono inside xvfb-run.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
"$root/setup-db.sh"
dotnet build "$root/tests/H7045NS.Tests" -v q -nologo
bin=$root/tests/H7045NS.Tests/bin/Debug/net48
cp "${NUGET_PACKAGES:-$HOME/.nuget/packages}"/xunit.runner.console/2.9.3/tools/net48/* "$bin/"
cd "$bin"
rm -f "$root/tests/results.xml"
# Mono may crash in a form's finalizer once the tests are done, so the verdict is read from the
# results file rather than from the runner's exit code.
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1024x768x24" mono xunit.console.exe H7045NS.Tests.dll -parallel none -noshadow -appdomains denied -xml "$root/tests/results.xml" "$@" || true
python3 - "$root/tests/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
failed = int(a.get('failed')) + int(a.get('errors'))
print(f"{a.get('passed')} passed, {failed} failed")
sys.exit(1 if failed or int(a.get('total')) == 0 else 0)
PY
