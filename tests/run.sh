#!/bin/bash
# Builds the program, its tests and the TV stand-in, starts the stand-in behind a pseudo-terminal
# pair (/dev/ttyUSB0 for the program, /tmp/tv-line for the TV) and runs the tests under Xvfb.
set -e
cd "$(dirname "$0")/.."
dotnet build tests/Tests.vbproj -v q -nologo
dotnet build stubs/TV/TV.vbproj -v q -nologo
gcc -shared -fPIC -o stubs/ptyline.so stubs/ptyline.c -ldl
rm -f /tmp/tv-line
socat pty,raw,echo=0,link=/dev/ttyUSB0 pty,raw,echo=0,link=/tmp/tv-line & SOCAT=$!
trap 'kill $SOCAT $TV 2>/dev/null' EXIT
while [ ! -e /tmp/tv-line ]; do sleep 0.1; done
export TV_LOG=/tmp/tv.log
mono stubs/TV/bin/Debug/net48/TV.exe /tmp/tv-line > $TV_LOG & TV=$!
LD_PRELOAD=$PWD/stubs/ptyline.so MONO_IOMAP=all xvfb-run -a -s "-screen 0 800x600x24" mono tests/bin/Debug/net48/Tests.exe
