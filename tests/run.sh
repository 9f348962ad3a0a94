#!/usr/bin/env bash
# Builds the solution and runs the tests under Mono (Xvfb must be reachable through DISPLAY,
# or xvfb-run is used). Ends with the line "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all LANG=en_GB.UTF-8
dotnet build Pms.sln -nologo -v q -clp:ErrorsOnly
pkgs="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
runner="$pkgs/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe"
out="tests/bin/Debug"
rm -f "$out/results.xml"
cmd=(mono "$runner" Tests.dll -parallel none -noshadow -nologo -xml results.xml)
if [ -z "${DISPLAY:-}" ]; then cmd=(xvfb-run -a "${cmd[@]}"); fi
status=0
(cd "$out" && "${cmd[@]}") || status=$?
python3 - "$out/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
p = f = 0
try:
    for a in ET.parse(sys.argv[1]).getroot().iter("assembly"):
        p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0))
except Exception:
    f += 1
print("%d passed, %d failed" % (p, f))
sys.exit(1 if f else 0)
PY
exit $status
