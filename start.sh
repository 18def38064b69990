#!/usr/bin/env bash
# Starts VideoAssistance under Mono with its stand-ins: builds what is needed, starts the
# conference server stand-in on 127.0.0.1:8765 (or $VA_PORT) and runs the program (under Xvfb
# when there is no display) from its output folder, where Process.Start finds the Explorer
# stand-in.
set -euo pipefail
cd "$(dirname "$0")"
root=$PWD
out=src/bin/Debug/net48
dotnet build src/VideoAssistance.vbproj -nologo -v q -clp:ErrorsOnly
dotnet build stubs/ConferenceServer/ConferenceServer.vbproj -nologo -v q -clp:ErrorsOnly
bash stubs/Win32/build.sh "$out"
port=${VA_PORT:-8765}
sed -i "s|127.0.0.1:[0-9]*/|127.0.0.1:$port/|" "$out/VideoAssistance.exe.config"
# The runtime under the program's name, so that the program's processes bear that name (PrevInstance);
# a copy already in place may be running (a second start), so it is kept as it is.
runtime=$(readlink -f "$(command -v mono)")
cmp -s "$runtime" "$out/VideoAssistance" || cp "$runtime" "$out/VideoAssistance"
export MONO_IOMAP=all
export VA_STUB_USERS=${VA_STUB_USERS:-$root/stubs/users.txt}
# A server already listening on the port (a first start's) serves this start too.
if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
  mono stubs/ConferenceServer/bin/Debug/net48/ConferenceServer.exe "$port" &
  server=$!
  trap 'kill $server 2>/dev/null || true' EXIT
fi
cd "$out"
if [ -n "${DISPLAY:-}" ]; then
  ./VideoAssistance VideoAssistance.exe "$@"
else
  xvfb-run -a -s "-screen 0 1280x1024x24" ./VideoAssistance VideoAssistance.exe "$@"
fi
