#!/bin/bash
# Builds the program, the stand-ins and the tests, and runs the tests under Xvfb with the
# pseudo-terminal ioctl shim loaded (Mono's SerialPort needs it to open the stand-in's pty).
# Xvfb runs with -noreset: Mono's WinForms opens and closes a connection before its lasting one,
# Xvfb resets when no client is left, and a connection that meets the reset fails with "Could not
# open display" (seen under load), which left the test fixture waiting for its UI thread.
set -e
cd "$(dirname "$0")/.."
mkdir -p stubs/bin
gcc -shared -fPIC -o stubs/bin/ptyioctl.so stubs/ptyioctl.c -ldl
LD_PRELOAD="$PWD/stubs/bin/ptyioctl.so" xvfb-run -a -s "-screen 0 1600x1200x24 -noreset" dotnet test tests/Manta2ControlSoftware.Tests "$@"
