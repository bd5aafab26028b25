#!/usr/bin/env bash
# Builds the solution, then runs every test assembly under Mono with xunit's console runner, in an
# X display (xvfb-run where there is none), with MONO_IOMAP=all and stubs/ on PATH.
set -euo pipefail
cd "$(dirname "$0")/.."
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1024x768x24" bash "$0" "$@"; fi
dotnet build LinkRepairTool.slnx -nologo -v q
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
export MONO_IOMAP=all PATH="$PWD/stubs:$PATH"
log=$(mktemp)
status=0
for assembly in tests/*/bin/Debug/net48/*.Tests.dll; do
  mono "$runner" "$assembly" -parallel none -noshadow 2>&1 | tee -a "$log" || status=1
done
awk -F'[:,] *' '/Total: /{for(i=1;i<NF;i++){if($i~/Total$/)t+=$(i+1);if($i=="Errors"||$i=="Failed")f+=$(i+1);if($i=="Skipped")s+=$(i+1)}}
  END{printf "tests: %d passed, %d failed, %d skipped\n", t-f-s, f, s}' "$log"
rm -f "$log"
exit "$status"
