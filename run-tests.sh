#!/bin/bash
# Builds everything, then runs the xunit tests of both parts under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Calibration.sln -nologo -v q -c Release
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
out=$(mktemp -d)
status=0
for dll in 002_SDProcLib/tests/bin/Release/SDProcLib.Tests.dll 001_Calibration/tests/bin/Release/Calibration.Tests.dll; do
  [ -f "$dll" ] || continue
  MONO_IOMAP=all xvfb-run -a mono "$runner" "$dll" -noshadow -xml "$out/$(basename "$dll").xml" || status=1
done
python3 - "$out" <<'PY'
import glob, sys, xml.etree.ElementTree as ET
p = f = 0
for x in glob.glob(sys.argv[1] + "/*.xml"):
    for a in ET.parse(x).getroot().iter("assembly"):
        p += int(a.get("passed")); f += int(a.get("failed")) + int(a.get("errors", 0))
print(f"{p} passed, {f} failed")
PY
exit $status
