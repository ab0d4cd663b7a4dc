#!/usr/bin/env bash
# Builds the three parts, the stand-in server and the tests, then runs the tests with xunit's
# console runner under Mono (pt-BR culture, backslash paths, a virtual display for the forms).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -nologo -v q
cd tests/bin/Debug/net48
LANG=pt_BR.UTF-8 MONO_IOMAP=all xvfb-run -a mono xunit.console.exe Tests.dll -appdomains denied -noshadow "$@"
