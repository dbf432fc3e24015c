#!/bin/bash
# Runs the control program against the instrument stand-in instead of a real sonde: builds the
# ioctl shim (stubs/ptyioctl.c), the stand-in (stubs/Instrument) and the program, joins the
# stand-in and the program with a socat pseudo-terminal pair whose program end is registered as
# a serial port, runs the program (under Xvfb when DISPLAY is unset), and stops the stand-in and
# socat when the program exits. Arguments are passed to the program. The program's Restart button
# runs restart.bat (repository root), which starts the program again with the same environment;
# the restarted program keeps the program's output pipe open, so the stand-in stays up for it.
set -e
cd "$(dirname "$0")/.."
ROOT=$PWD
DIR=${MANTA_DIR:-/tmp/manta}
INSTRUMENT_EXE=$ROOT/stubs/Instrument/bin/Debug/net48/Instrument.exe
mkdir -p stubs/bin "$DIR"
gcc -shared -fPIC -o stubs/bin/ptyioctl.so stubs/ptyioctl.c -ldl
dotnet build -nologo -v q stubs/Instrument/Instrument.vbproj
dotnet build -nologo -v q src/Manta2ControlSoftware.vbproj

rm -f "$DIR/INST" "$DIR/COM7"
socat pty,raw,echo=0,link="$DIR/INST" pty,raw,echo=0,link="$DIR/COM7" &
SOCAT=$!
trap 'kill $STANDIN $SOCAT 2>/dev/null; mono "$INSTRUMENT_EXE" --unregister; rm -f "$DIR/INST" "$DIR/COM7"' EXIT
for _ in $(seq 50); do [ -e "$DIR/COM7" ] && break; sleep 0.1; done
mono "$INSTRUMENT_EXE" --register "$DIR/COM7"
mono "$INSTRUMENT_EXE" "$DIR/INST" > "$DIR/instrument.log" 2>&1 &
STANDIN=$!

RUN=()
[ -z "$DISPLAY" ] && RUN=(xvfb-run -a)
"${RUN[@]}" env LD_PRELOAD="$ROOT/stubs/bin/ptyioctl.so" \
    mono src/bin/Debug/net48/Manta2ControlSoftware.exe "$@" | cat
