#!/usr/bin/env bash
# Starts ZENVITO under Mono: builds it, puts the stand-ins of the Windows host in place, starts
# the stand-in of the service's servers, then the program, on the desktop's display or, where
# there is none, under Xvfb with a window manager (minimizing to the tray needs one). See README.md.
set -euo pipefail
cd "$(dirname "$0")"
./build.sh
host=$PWD/stubs/Host/bin/Debug/net48
export MONO_IOMAP=all
mono $host/winhost.exe
port=${ZENVITO_SERVER_PORT:-18080}
if ! (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; then
  mono stubs/Server/bin/Debug/net48/Server.exe $port >> stubs/Server/bin/Debug/net48/server.log 2>&1 &
  server=$!
  trap 'kill $server' EXIT
  until (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null; do sleep 0.2; done
fi
export http_proxy=http://127.0.0.1:$port
export PATH=$host/path:$PATH
cd src/bin/Debug/net48
if [ -n "${DISPLAY:-}" ]; then
  mono ZENVITO.exe "$@"
else
  xvfb-run -a -s "-screen 0 1024x768x24" bash -c 'openbox >/dev/null 2>&1 & exec mono ZENVITO.exe "$@"' start "$@"
fi
