#!/usr/bin/env bash
# Builds the three parts, the stand-in server and the tests, then runs the tests with xunit's
# console runner under Mono (pt-BR culture, backslash paths, a virtual display for the forms).
# A message box left open by a failing form test would wait forever: the run is timed out.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
cd tests/bin/Debug/net48

# Xvfb picks a free display and writes its number once it is ready; it is waited for at the
# end, as a server still closing removes the socket of the next one on the same display.
tela=$(mktemp)
Xvfb -displayfd 3 -screen 0 1024x768x24 -nolisten tcp 3>"$tela" 2>/dev/null &
xvfb=$!
trap 'kill $xvfb; wait $xvfb || true; rm -f "$tela"' EXIT
for _ in $(seq 100); do [ -s "$tela" ] && break; sleep 0.1; done
export DISPLAY=":$(cat "$tela")"

LANG=pt_BR.UTF-8 MONO_IOMAP=all timeout 1200 mono xunit.console.exe Tests.dll -appdomains denied -noshadow "$@"
