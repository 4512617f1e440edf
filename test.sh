#!/usr/bin/env bash
# Builds everything (the program, its stand-ins, the tests) and runs all tests under Xvfb, with
# the serial-adapter shim preloaded so that Mono can open the motor stand-in's pty.
set -eu
cd "$(dirname "$0")"
dotnet build tests/DalreNo.Tests -v q -nologo
export LD_PRELOAD="$PWD/src/bin/Debug/net48/libserialshim.so" MONO_IOMAP=all
exec xvfb-run -a -s "-screen 0 1280x1024x24" dotnet test tests/DalreNo.Tests --no-build -nologo "$@"
