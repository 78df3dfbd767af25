#!/usr/bin/env bash
# Builds the solution, starts the web host and the outside-site stand-in, runs the C# and the VB
# tests under Xvfb, then stops the host. Exits non-zero when the build or a test fails.
set -uo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
cd "$root"
dotnet build MeteoTracker.slnx -nologo -v q || exit 1
web/stop.sh
web/start.sh || { web/stop.sh; exit 1; }
trap web/stop.sh EXIT
export http_proxy=http://127.0.0.1:8099/ no_proxy=localhost,127.0.0.1
export FONTCONFIG_FILE=$root/012_GDISample/src/fonts.conf
runner=${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
# -noreset: Windows Forms under Mono closes a first display connection and opens the next at once;
# a server resetting after its last client left would make that open fail now and then.
xvfb-run -a -s "-screen 0 1280x1024x8 -noreset" bash -c "mono '$runner' tests/Tests/bin/Tests.dll; a=\$?; mono '$runner' tests/VBTests/bin/VBTests.dll || exit 1; exit \$a"
