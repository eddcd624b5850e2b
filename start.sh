#!/usr/bin/env bash
# Starts the sensor's stand-in on a pseudo-terminal pair and the configurator against it, under the
# pty shim and the Russian culture. Usage: ./start.sh [IMAGE.sav] [serial=N] [hw=N] [proto=N] [fw=N] [cfg=N] [loader=N] [mv=N]
# While it runs, a number typed here and Enter sets the stand-in's input voltage in mV.
# The program's end of the pair is /tmp/ttyDPS485 (Настройки -> Настройка порта, the first time).
set -e
cd "$(dirname "$0")"
dotnet build src/BriraVel.vbproj -nologo -v q
dotnet build stubs/Dps485Device/Dps485Device.vbproj -nologo -v q
gcc -shared -fPIC -o stubs/ptyshim/libptyshim.so stubs/ptyshim/ptyshim.c -ldl
socat pty,raw,echo=0,link=/tmp/ttyDPS485 pty,raw,echo=0,link=/tmp/ttyDPS485dev &
socat_pid=$!
while [ ! -e /tmp/ttyDPS485dev ]; do sleep 0.1; done
(LANG=ru_RU.UTF-8 LD_PRELOAD=$PWD/stubs/ptyshim/libptyshim.so mono src/bin/Debug/net48/BriraVel.exe; kill $socat_pid) &
mono stubs/Dps485Device/bin/Debug/net48/Dps485Device.exe /tmp/ttyDPS485dev "$@"
