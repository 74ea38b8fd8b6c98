#!/usr/bin/env bash
# Builds everything, starts the loopback FTP/FTPS/SFTP servers, runs the tests under Xvfb with a
# window manager and their own HOME, stops the servers, and prints "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build host/GalletoHost.vbproj -nologo -v q || exit 1
dotnet build tests/Tests.vbproj -nologo -v q || exit 1

bash .ci/servers.sh start || exit 1
. /tmp/galleto-servers/env
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/nunit.consolerunner/3.16.3/tools/nunit3-console.exe"
work=$(mktemp -d)
export HOME="$work/home" MONO_IOMAP=all DISPLAY=:77
mkdir -p "$HOME"
Xvfb :77 -noreset -screen 0 1024x768x24 >/dev/null 2>&1 & xvfb=$!
sleep 1
openbox >/dev/null 2>&1 & wm=$!
sleep 1

mono --debug "$runner" tests/bin/Debug/net48/GALLETO.Tests.dll --inprocess --noheader --result="$work/result.xml" "$@"
rc=$?

kill $wm $xvfb 2>/dev/null
bash .ci/servers.sh stop
if [ -f "$work/result.xml" ]; then
  python3 - "$work/result.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
r = ET.parse(sys.argv[1]).getroot()
print(f"{r.get('passed')} passed, {r.get('failed')} failed")
PY
fi
exit $rc
