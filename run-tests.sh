#!/usr/bin/env bash
# Builds every project, starts the stand-ins and runs all tests under Mono and Xvfb.
set -u
cd "$(dirname "$0")"
dotnet build Enterprise.slnx -nologo -v q || exit 1
. stubs/start-services.sh
mkdir -p TestResults
xvfb-run -a mono "$HOME/.nuget/packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
  */tests/bin/Debug/net48/*.Tests.dll -parallel none -noshadow -xml TestResults/results.xml
rc=$?
awk -F'"' '/<assembly /{for(i=1;i<NF;i++){if($i~/ passed=$/)p+=$(i+1);if($i~/ failed=$/)f+=$(i+1)}} END{print p+0" passed, "f+0" failed"}' TestResults/results.xml
exit $rc
