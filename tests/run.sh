#!/usr/bin/env bash
# Builds MaSS and its tests, runs the tests under Mono (on a virtual display when none is set)
# and ends with the runner's totals as "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests/MaSS.Tests.vbproj -c Release -nologo -v q -clp:ErrorsOnly || exit 1
pakete=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: *//')
ausgabe=$(mktemp)
if [ -z "${DISPLAY:-}" ]; then
  # Xvfb writes its display number to fd 3 once it takes connections.
  anzeige=$(mktemp)
  Xvfb -displayfd 3 -screen 0 1280x1024x24 -nolisten tcp 3>"$anzeige" 2>/dev/null &
  xvfb=$!
  trap 'kill "$xvfb" 2>/dev/null; wait "$xvfb" 2>/dev/null; rm -f "$anzeige"' EXIT
  for _ in $(seq 100); do [ -s "$anzeige" ] && break; sleep 0.1; done
  export DISPLAY=":$(cat "$anzeige")"
fi
MONO_IOMAP=all mono "$pakete/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  tests/bin/Release/net48/MaSS.Tests.dll -noshadow -parallel none 2>&1 | tee "$ausgabe"
rc=${PIPESTATUS[0]}
summe=$(grep -oE 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$ausgabe" | tail -n 1)
rm -f "$ausgabe"
[ -n "$summe" ] || { echo "no test totals found"; exit 1; }
read -r total fehler failed skipped <<<"$(echo "$summe" | grep -oE '[0-9]+' | tr '\n' ' ')"
echo "$((total - fehler - failed - skipped)) passed, $((fehler + failed)) failed"
exit "$rc"
