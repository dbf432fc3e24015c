#!/bin/bash
# Builds the program, the stand-ins and the tests, and runs the tests under Xvfb with the
# pseudo-terminal ioctl shim loaded (Mono's SerialPort needs it to open the stand-in's pty).
set -e
cd "$(dirname "$0")/.."
mkdir -p stubs/bin
gcc -shared -fPIC -o stubs/bin/ptyioctl.so stubs/ptyioctl.c -ldl
LD_PRELOAD="$PWD/stubs/bin/ptyioctl.so" xvfb-run -a -s "-screen 0 1600x1200x24" dotnet test tests/Manta2ControlSoftware.Tests "$@"
