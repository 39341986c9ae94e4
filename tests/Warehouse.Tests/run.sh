#!/usr/bin/env bash
# Builds the warehouse program and its tests, then runs the tests under mono on an X display
# (Xvfb started here when DISPLAY is unset) with the ALSA null device. Exits non-zero on failure.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build Warehouse.Tests.vbproj -nologo -v q
alsa=$(mktemp)
printf '</usr/share/alsa/alsa.conf>\npcm.!default { type null }\n' > "$alsa"
export ALSA_CONFIG_PATH="$alsa"
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
runner="$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
# A home of its own: Mono's file dialog keeps its last folder in ~/.mono, which a run must not meet.
export HOME=$(mktemp -d)
if [ -z "${DISPLAY:-}" ]; then
  exec xvfb-run -a -s "-screen 0 1280x800x24 -nolisten tcp" mono "$runner" bin/Debug/net48/Warehouse.Tests.dll -noappdomain -parallel none
fi
mono "$runner" bin/Debug/net48/Warehouse.Tests.dll -noappdomain -parallel none
