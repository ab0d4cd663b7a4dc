#!/usr/bin/env bash
# Starts Converge.NET against the stand-in NFS-e server (stubs/NfseServer), with the settings of
# stubs/ConvergeNET.exe.config; under Xvfb where there is no display.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ConvergeNET/src/ConvergeNET.vbproj -nologo -v q
dotnet build stubs/NfseServer/NfseServer.vbproj -nologo -v q
programa=ConvergeNET/src/bin/Debug/net48
cp stubs/ConvergeNET.exe.config "$programa/"
mono stubs/NfseServer/bin/Debug/net48/NfseServer.exe 18089 &
servidor=$!
trap 'kill $servidor' EXIT
export LANG=pt_BR.UTF-8 MONO_IOMAP=all
if [ -n "${DISPLAY:-}" ]; then
  mono "$programa/ConvergeNET.exe"
else
  xvfb-run -a -s "-screen 0 1024x768x24" mono "$programa/ConvergeNET.exe"
fi
