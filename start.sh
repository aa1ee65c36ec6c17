#!/usr/bin/env bash
# Builds SYVETO and the device stand-ins, starts a CX controller stand-in on COM3 and a GSM modem
# stand-in (a controller behind it) on COM4 in the program's folder, then starts the program
# under Mono, on Xvfb where no display is set. The stand-ins end when the program closes.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build src/SYVETO.vbproj
dotnet build stubs/cx_standin/cx_standin.vbproj
cd src/bin/Debug/net48
standin=../../../../stubs/cx_standin/bin/Debug/net48/cx_standin.exe
mono "$standin" --port COM3 &
controller=$!
mono "$standin" --port COM4 --modem &
modem=$!
trap 'kill $controller $modem; rm -f COM3 COM4' EXIT
export MONO_IOMAP=all LD_PRELOAD="$PWD/libsyveto_kernel32.so"
xvfb=""
[ -n "${DISPLAY:-}" ] || xvfb="xvfb-run -a"
$xvfb mono SYVETO.exe
