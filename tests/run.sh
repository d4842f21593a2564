#!/usr/bin/env bash
# Builds both programs and the tests, then runs the tests under Mono and Xvfb.
set -euo pipefail
cd "$(dirname "$0")"
dotnet build ToshoTests.vbproj -nologo -v q
export FONTCONFIG_FILE="$PWD/../fonts.conf" MONO_IOMAP=all
packages=$(dotnet nuget locals global-packages --list | sed 's/^global-packages: //')
status=0
xvfb-run -a mono "$packages/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe" \
    bin/Debug/net48/ToshoTests.exe -noshadow -xml bin/results.xml "$@" || status=$?
python3 -c 'import re,sys; a=re.search(r"<assembly [^>]*", open(sys.argv[1]).read()).group(0); print("%s passed, %s failed" % (re.search(r"passed=\"(\d+)", a).group(1), re.search(r"failed=\"(\d+)", a).group(1)))' bin/results.xml
exit $status
