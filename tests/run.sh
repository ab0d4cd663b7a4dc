#!/usr/bin/env bash
# Builds the three parts, the stand-in server and the tests, then runs the tests with xunit's
# console runner under Mono (pt-BR culture, backslash paths, a virtual display for the forms).
# A message box left open by a failing form test would wait forever: the run is timed out.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
cd tests/bin/Debug/net48
LANG=pt_BR.UTF-8 MONO_IOMAP=all timeout 1200 xvfb-run -a mono xunit.console.exe Tests.dll -appdomains denied -noshadow "$@"
