#!/bin/bash
# Starts DalreNo under Mono with the motor-bus stand-in (stubs/MotorBus) on the far end of a
# socat pty pair: the program opens $PORT (choose it in the port list), the stand-in $BUSPTY.
# Builds nothing unless an output is missing (then it runs dotnet build for that project).
# On exit it stops the stand-in and socat. Arguments are passed on to the program.
set -u
cd "$(dirname "$0")" || exit 1
ROOT=$PWD

PORT=${DALRENO_PORT:-/dev/ttyUSB0}                  # the program's end (Mono lists /dev/ttyUSB*)
BUSPTY=${MOTORBUS_PTY:-/tmp/motorbus}               # the stand-in's end
EXE=$ROOT/src/bin/Debug/net48/DalreNo.exe
SHIM=$ROOT/src/bin/Debug/net48/libserialshim.so     # built from stubs/serialshim.c by src/DalreNo.vbproj
MOTORBUS=$ROOT/stubs/MotorBus/bin/Debug/net48/MotorBus.exe
MOTORS="A9CBED:1000:KITCHEN 5634EC:2000:BEDROOM"    # wire addresses; the program prints 123456, 13CBA9
BUSLOG=/tmp/motorbus.log                            # the stand-in logs every frame here

if [ ! -f "$EXE" ] || [ ! -f "$SHIM" ]; then dotnet build src/DalreNo.vbproj || exit 1; fi
if [ ! -f "$MOTORBUS" ]; then dotnet build stubs/MotorBus/MotorBus.vbproj || exit 1; fi

# socat removes its links when it ends, so never take over a link another pair still uses.
for l in "$PORT" "$BUSPTY"; do
  if [ -e "$l" ]; then
    echo "$l is in use (another pty pair?); set DALRENO_PORT / MOTORBUS_PTY to other names" >&2
    exit 1
  fi
  [ -L "$l" ] && rm -f "$l"    # a dangling link left by a pair that died
done

PIDS=()
cleanup() {
  for p in "${PIDS[@]}"; do kill "$p" 2>/dev/null; done
  wait 2>/dev/null
}
trap cleanup EXIT
trap 'exit 130' INT TERM

# socat keeps its own handle on each pty's slave side, so the pair survives the program
# closing and reopening its port (GetGroupAddress, getT do).
socat "pty,raw,echo=0,link=$PORT" "pty,raw,echo=0,link=$BUSPTY" &
PIDS+=($!)
for _ in $(seq 50); do [ -e "$PORT" ] && [ -e "$BUSPTY" ] && break; sleep 0.1; done
if [ ! -e "$PORT" ] || [ ! -e "$BUSPTY" ]; then echo "socat did not make the pty pair" >&2; exit 1; fi

# shellcheck disable=SC2086
mono "$MOTORBUS" "$BUSPTY" $MOTORS 2>"$BUSLOG" &
PIDS+=($!)
for _ in $(seq 100); do grep -q "listening on" "$BUSLOG" 2>/dev/null && break; sleep 0.1; done
echo "motor stand-in on $BUSPTY ($MOTORS), log $BUSLOG; the program's port is $PORT" >&2

RUN=(env LD_PRELOAD="$SHIM" MONO_IOMAP=all mono "$EXE" "$@")
if [ -z "${DISPLAY:-}" ]; then RUN=(xvfb-run -a "${RUN[@]}"); fi
"${RUN[@]}"
