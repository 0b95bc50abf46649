#!/bin/bash
# Starts the stand-ins (stubs/start-services.sh), builds the host example and runs it from its own
# output folder (under Xvfb when there is no DISPLAY), where DMSConfig.txt is both written and
# read. For example:
#   bash 004_SIPS/example/run.sh Get_XLLX 127.0.0.1,14330 sips sips sips
#   bash 004_SIPS/example/run.sh GetPjXsj CW01 P001
here=$(cd "$(dirname "$0")" && pwd)
. "$here/../../stubs/start-services.sh" || exit 1
dotnet build "$here/SIPSHost.csproj" -nologo -v q || exit 1
cd "$here/bin/Debug/net48" || exit 1
if [ -n "${DISPLAY:-}" ]; then exec mono SIPSHost.exe "$@"; else exec xvfb-run -a mono SIPSHost.exe "$@"; fi
