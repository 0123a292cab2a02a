#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Xvfb and Mono (shared/HOST.md).
# The test runner works in the tests' output folder, where the tests make the C: stand-in.
set -euo pipefail
cd "$(dirname "$0")/DicomJpgDispEdit.Tests"
dotnet build -nologo -v q
out=bin/Debug/net48
runner=$(dirname "$(find ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net48 -name xunit.console.exe)")/xunit.console.exe
set +e
MONO_IOMAP=all timeout 1800 xvfb-run -a -s "-screen 0 1600x1200x24" mono "$runner" "$out/DicomJpgDispEdit.Tests.dll" -parallel none "$@" | tee "$out/test.log"
rc=${PIPESTATUS[0]}
set -e
# The plain closing line: N passed, N failed.
awk '/Total: /{for(i=1;i<=NF;i++){gsub(",","",$(i+1)); if($i=="Total:")t=$(i+1); if($i=="Errors:")e=$(i+1); if($i=="Failed:")f=$(i+1); if($i=="Skipped:")s=$(i+1)}} END{print t-e-f-s " passed, " e+f " failed, " s+0 " skipped"}' "$out/test.log"
exit $rc
