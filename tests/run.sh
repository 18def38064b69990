#!/usr/bin/env bash
# Builds the program, its stand-ins and the tests, then runs the tests under Mono and Xvfb
# with a throw-away HOME, so that Mono's registry starts empty, from the output folder, where
# Process.Start finds the Explorer stand-in.
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build tests/VideoAssistance.Tests/VideoAssistance.Tests.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/ConferenceServer/ConferenceServer.vbproj -nologo -v q -clp:ErrorsOnly
out=tests/VideoAssistance.Tests/bin/Debug/net48
bash stubs/Win32/build.sh "$out"
cp "$(readlink -f "$(command -v mono)")" "$out/VideoAssistance"
port=${VA_TEST_PORT:-8765}
sed -i "s|127.0.0.1:8765/|127.0.0.1:$port/|" "$out/VideoAssistance.Tests.dll.config"
runner=$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe
work=$(mktemp -d)
export MONO_IOMAP=all VA_STUB_USERS=$PWD/stubs/users.txt VA_STUB_REMOTE=$work/remote.txt
mono stubs/ConferenceServer/bin/Debug/net48/ConferenceServer.exe "$port" > "$work/server.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null || true' EXIT
set +e
cd "$out"
# Mono at times hangs unloading the test domain after the run and writes no results: run again then.
for attempt in 1 2; do
  export HOME=$(mktemp -d)
  xvfb-run -a -s "-screen 0 1280x1024x24" mono "$runner" VideoAssistance.Tests.dll -parallel none -noshadow -xml "$work/results.xml" "$@"
  status=$?
  [ -f "$work/results.xml" ] && break
done
set -e
python3 - "$work/results.xml" <<'PY'
import sys, xml.etree.ElementTree as ET
a = ET.parse(sys.argv[1]).getroot().find('assembly')
print(f"{int(a.get('passed'))} passed, {int(a.get('failed'))} failed, {int(a.get('skipped'))} skipped")
PY
exit $status
