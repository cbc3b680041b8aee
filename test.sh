#!/usr/bin/env bash
# Builds the program and its tests, and runs the tests under Mono on a virtual display.
# Needs the database of db/setup.sh.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build tests/SK2514.Tests.vbproj -v q -nologo
out=tests/bin/Debug/net48
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono "$out/xunit.console.exe" "$out/SK2514.Tests.dll" -noappdomain -parallel none -xml "$out/results.xml" || true
python3 - "$out/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find("assembly")
passed, failed = int(a.get("passed")), int(a.get("failed")) + int(a.get("errors", "0"))
print(f"{passed} passed, {failed} failed")
sys.exit(1 if failed or not passed else 0)
PY
