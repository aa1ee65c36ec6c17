#!/usr/bin/env bash
# Builds the program, the device stand-ins and the tests, and runs every test under Mono, on
# Xvfb where no display is set. Exits non-zero when a test fails.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/SYVETO.Tests.vbproj
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
cd tests/bin/Debug/net48
export MONO_IOMAP=all LD_PRELOAD="$PWD/libsyveto_kernel32.so"
xvfb=""
[ -n "${DISPLAY:-}" ] || xvfb="xvfb-run -a"
$xvfb mono "$runner" SYVETO.Tests.dll -noshadow -parallel none "$@"
