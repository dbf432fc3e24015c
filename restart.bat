#!/bin/sh
# Run by the Restart button (Restart2_Click) from the working folder, the repository root: starts the
# program again with the environment it inherits from the program that stubs/start.sh started.
mono src/bin/Debug/net48/Manta2ControlSoftware.exe
