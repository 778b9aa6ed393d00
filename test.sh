#!/usr/bin/env bash
# Installs what this machine lacks (Mono, Xvfb), builds every part and the tests, and runs the
# tests under Mono with a virtual display; ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")"
if [ ! -e /usr/lib/mono/4.5/Facades/System.Runtime.dll ] || ! command -v Xvfb >/dev/null; then
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq \
    mono-devel libmono-system-windows-forms4.0-cil xvfb >/dev/null || exit 1
fi
dotnet build stdev.sln -nologo -v q || exit 1
export PATH="$PWD/stubs:$PATH" MONO_IOMAP=all
if [ -z "${DISPLAY:-}" ]; then
  Xvfb :97 -screen 0 1280x1024x24 >/dev/null 2>&1 & xvfb=$!
  trap 'kill $xvfb' EXIT
  export DISPLAY=:97
  for _ in $(seq 50); do [ -e /tmp/.X11-unix/X97 ] && break; sleep 0.2; done
fi
runner=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe)
passed=0 failed=0
for dll in tests/*/bin/*.Tests.dll; do
  out=$(mono "$runner" "$dll" -noshadow -parallel none 2>&1); echo "$out"
  sum=$(echo "$out" | grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+' | tail -1)
  if [ -z "$sum" ]; then failed=$((failed + 1)); continue; fi
  read -r total errors fails <<<"$(echo "$sum" | grep -Eo '[0-9]+' | tr '\n' ' ')"
  passed=$((passed + total - fails)); failed=$((failed + errors + fails))
done
echo "$passed passed, $failed failed"
[ "$failed" = 0 ]
