#!/usr/bin/env bash
# Starts the program against the sensor stand-in: ./start.sh [--destroyed-table] [--fault XX] [--legacy]
# Runs the tests instead:                          ./start.sh test
# Builds what it needs, links a pseudo-terminal pair with socat (the program's end is /dev/ttyUSB0,
# the stand-in's /tmp/sensor), starts the sensor stand-in, whose standard input takes the raw ADC
# value, then the program, and stops what it started when the program ends.
set -e
cd "$(dirname "$0")"
gcc -shared -fPIC -o stubs/serial-pty.so stubs/serial-pty.c -ldl
if [ -z "$DISPLAY" ]; then
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    export DISPLAY=:99
    sleep 1
fi
# The program and the tests run with the library preloaded, Russian number formats, and
# backslash paths mapped.
program_env="env LD_PRELOAD=$PWD/stubs/serial-pty.so LANG=ru_RU.UTF-8 MONO_IOMAP=all"
if [ "$1" = test ]; then
    exec $program_env dotnet test tests
fi
dotnet build src -nologo -v q
dotnet build stubs/Sensor -nologo -v q
socat PTY,link=/dev/ttyUSB0,raw,echo=0 PTY,link=/tmp/sensor,raw,echo=0 &
socat=$!
while [ ! -e /tmp/sensor ] || [ ! -e /dev/ttyUSB0 ]; do sleep 0.1; done
mono stubs/Sensor/bin/Debug/net48/Sensor.exe /tmp/sensor "$@" <&0 &
sensor=$!
(cd src/bin/Debug/net48 && $program_env mono Градуировка.exe) || true
kill $sensor $socat 2>/dev/null || true
