#!/usr/bin/env bash
# Builds everything (./build.sh) and runs the tests under Mono on a virtual X display, with a
# window manager (minimizing a window needs one).
# The tests start the stand-in server and put the host stand-ins in place themselves.
set -euo pipefail
cd "$(dirname "$0")"
./build.sh
export MONO_IOMAP=all
xvfb-run -a -s "-screen 0 1024x768x24" bash -c 'openbox >/dev/null 2>&1 & exec dotnet test tests/ZENVITO.Tests.vbproj --no-build "$@"' tests "$@"
