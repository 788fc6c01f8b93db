#!/usr/bin/env bash
# Builds every part (All.slnx) and runs all test assemblies under Mono, the forms under Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build All.slnx -nologo -v q
export MONO_IOMAP=all
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
tests=$(ls ./*/tests/bin/Debug/net48/*.Tests.dll 2>/dev/null || true)
[ -n "$tests" ] || { echo "0 passed, 0 failed"; exit 0; }
log=$(mktemp)
status=0
xvfb-run -a mono "$runner" $tests -parallel none -noshadow 2>&1 | tee "$log" || status=$?
awk '/Total: /{gsub(",","");for(i=1;i<=NF;i++){if($i=="Total:")t+=$(i+1);if($i=="Failed:")f+=$(i+1);if($i=="Errors:")e+=$(i+1)}}
     END{printf "%d passed, %d failed\n", t-f, f+e}' "$log"
exit $status
