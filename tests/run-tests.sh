#!/usr/bin/env bash
# Builds and runs the tests under Mono (run.sh test starts Xvfb and sets MONO_IOMAP before this).
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/actCapture.Tests.vbproj -nologo -v q
BIN=tests/bin/Debug/net48
RUNNER=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')xunit.runner.console/2.9.3/tools/net48
cp "$RUNNER"/xunit.* "$BIN"/
cp src/bin/Debug/net48/libactwinapi.so src/bin/Debug/net48/OldConfigConverter.exe "$BIN"/
WORK=$(mktemp -d)
export XDG_CONFIG_HOME=$WORK/config TMPDIR=$WORK ACTCAPTURE_OPENED=$WORK/opened.log
mkdir -p "$XDG_CONFIG_HOME"
cd "$BIN"
status=0
mono --debug xunit.console.exe actCapture.Tests.dll -noappdomain -parallel none -xml "$WORK/results.xml" "$@" || status=$?
python3 - "$WORK/results.xml" <<'PY'
import sys, xml.etree.ElementTree as E
a = E.parse(sys.argv[1]).getroot().find('assembly')
print(f"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped")
PY
exit $status
