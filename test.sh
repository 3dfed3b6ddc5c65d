#!/usr/bin/env bash
# Builds every part of the suite (Suite.sln) and runs every test project under Mono, on an Xvfb display.
# Prints the runner's totals as "N passed, N failed" and exits non-zero when a test fails.
set -uo pipefail
cd "$(dirname "$0")"
export ASI="$PWD/build/ASI" MONO_IOMAP=all
dotnet build Suite.sln -nologo -clp:ErrorsOnly -m:4 || { echo "build failed"; exit 1; }
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
mkdir -p build/results
# One X server (Xvfb) for all the tests, on a display number that nothing else holds.
n=100; while [ -e /tmp/.X$n-lock ] || [ -e /tmp/.X11-unix/X$n ]; do n=$((n + 1)); done
Xvfb :$n -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 & xvfb=$!
trap 'kill $xvfb 2>/dev/null' EXIT
for i in $(seq 50); do [ -e /tmp/.X11-unix/X$n ] && break; sleep 0.2; done
export DISPLAY=:$n
passed=0; failed=0; rc=0
for dll in build/tests/*/*.Tests.dll; do
  name=$(basename "$dll" .dll)
  run() { timeout 1200 mono "$runner" "$dll" -noappdomain -parallel none -xml "build/results/$name.xml"; }
  # Now and then a test process finds the X server refusing it, or dies of a signal in libgdiplus,
  # whose Pango text layout is not safe while two threads lay out text (mono/libgdiplus#722);
  # that assembly runs once more.
  run || { r=$?; { [ $r -gt 128 ] || grep -q "Could not open display" "build/results/$name.xml" 2>/dev/null; } && echo "$name: exit $r, once more" && sleep 2 && run; } || rc=1
  if [ -f "build/results/$name.xml" ]; then
    read -r p f < <(python3 - "build/results/$name.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print(int(a.get('passed', 0)), int(a.get('failed', 0)) + int(a.get('errors', 0)))
PY
)
    passed=$((passed + p)); failed=$((failed + f))
  else
    failed=$((failed + 1)); echo "$name: no results"
  fi
done
echo "$passed passed, $failed failed"
[ "$failed" -eq 0 ] && [ "$rc" -eq 0 ]
