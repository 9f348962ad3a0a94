#!/usr/bin/env bash
# Builds the solution and runs the tests under Mono (Xvfb must be reachable through DISPLAY,
# or xvfb-run is used). Each test class runs in its own process, as the parts keep their state in
# module globals. Ends with the line "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all LANG=en_GB.UTF-8
dotnet build Pms.sln -nologo -v q -clp:ErrorsOnly || exit 1
pkgs="$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"
runner="$pkgs/xunit.runner.console/2.9.3/tools/net452/xunit.console.exe"
out="tests/bin/Debug"
rm -f "$out"/results*.xml
x=(); if [ -z "${DISPLAY:-}" ]; then x=(xvfb-run -a); fi
classes=$(grep -l -E "<(Fact|Theory)" tests/*/*.vb | xargs grep -h -o -E "^Public Class [A-Za-z0-9_]+" | awk '{print $3}' | sort -u)
for c in $classes; do
  # Mono itself now and then aborts in native code (exit 134, "Got a SIGSEGV"; or "Got a SIGABRT", then
  # hangs until the timeout stops it, exit 124 or 137); such a class runs once more.
  for try in 1 2; do
    rm -f "$out/results_$c.xml"
    (cd "$out" && timeout -k 15 300 "${x[@]}" mono "$runner" Tests.dll -class "Tests.$c" -parallel none -noshadow -nologo -verbose -xml "results_$c.xml") > "$out/log_$c.txt" 2>&1
    rc=$?
    [ $try -eq 1 ] && { [ $rc -eq 124 ] || [ $rc -eq 134 ] || [ $rc -eq 137 ]; } && grep -q "Got a SIG\(SEGV\|ABRT\)" "$out/log_$c.txt" || break
    echo "$c: Mono aborted, run again"
  done
  [ $rc -eq 0 ] || echo "$c: exit $rc"
  grep -E "\[FAIL\]|^      " "$out/log_$c.txt" | head -40
done
python3 - "$out" $classes <<'PY'
import sys, xml.etree.ElementTree as ET
p = f = 0
for c in sys.argv[2:]:
    try:
        for a in ET.parse("%s/results_%s.xml" % (sys.argv[1], c)).getroot().iter("assembly"):
            p += int(a.get("passed", 0)); f += int(a.get("failed", 0)) + int(a.get("errors", 0))
    except Exception:
        # No results file: the runner died after the tests (e.g. a form's finalizer at unload);
        # count from its log: a test that started and did not finish has failed.
        log = open("%s/log_%s.txt" % (sys.argv[1], c), errors="replace").read()
        started, finished, failed = log.count("[STARTING]"), log.count("[FINISHED]"), log.count("[FAIL]")
        print("%s: no results file; %d started, %d finished, %d failed" % (c, started, finished, failed))
        p += finished - failed; f += failed + started - finished + (0 if started else 1)
print("%d passed, %d failed" % (p, f))
sys.exit(1 if f or p == 0 else 0)
PY
