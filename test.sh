#!/usr/bin/env bash
# Builds the program and its tests, then runs the tests under Mono and Xvfb; ends with "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")"
dotnet build tests/Tests.vbproj -v q -nologo || exit 1
out=tests/bin/Debug/net48
export MONO_IOMAP=all LANG=ru_RU.UTF-8
rm -f $out/results.xml
dfile=$(mktemp)
Xvfb -displayfd 3 -screen 0 1280x1024x24 -ac -noreset -nolisten tcp 3>"$dfile" >/dev/null 2>&1 & xvfb=$!
trap 'kill $xvfb 2>/dev/null; rm -f "$dfile"' EXIT
for i in $(seq 100); do [ -s "$dfile" ] && break; sleep 0.1; done
n=$(head -1 "$dfile")
DISPLAY=:$n timeout 1800 mono "$(cat $out/runner.path)" $out/Tests.dll -noshadow -parallel none -xml $out/results.xml "$@"
rc=$?
python3 -c "import xml.etree.ElementTree as E,sys; a=E.parse(sys.argv[1]).getroot().find('assembly'); print(f\"{a.get('passed')} passed, {a.get('failed')} failed, {a.get('skipped')} skipped\")" $out/results.xml || exit 1
exit $rc
