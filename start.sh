#!/usr/bin/env bash
# Builds and starts XNTerminal on the X display :99 (Xvfb, with openbox for the title bar), after
# the instrument stand-ins it talks to (README.md). Run as root: it links /dev/ttyS8 and writes the
# command list under /usr/share. Ctrl-C, or closing the window, stops it all.
set -eu
cd "$(dirname "$0")"
dotnet build tests/XNTerminal.Tests.vbproj -v q -nologo
gcc -shared -fPIC -o stubs/ptymodem.so stubs/ptymodem.c -ldl
trap 'kill $(jobs -p) 2>/dev/null' EXIT
instrument="mono stubs/Instrument/bin/Debug/net48/Instrument.exe"
$instrument 47101 "Stand-in,Serial instrument,101,1.0" &
$instrument 47102 "Stand-in,GPIB instrument,102,1.0" &
$instrument 47103 "Stand-in,GPIB instrument on board 1,103,1.0" &
$instrument 47104 "Stand-in,USB instrument,104,1.0" &
$instrument 5025 "Stand-in,Ethernet instrument,105,1.0" &
sleep 2
socat pty,raw,echo=0,link=/dev/ttyS8 tcp:localhost:47101,forever,interval=0.5 &
export XNTERMINAL_GPIB="0:22=47102;1:22=47103" XNTERMINAL_USB="USB0::0x1AB1::0x04CE::DS1ZA1::INSTR=47104"
Xvfb :99 -screen 0 1280x800x24 -nolisten tcp &
sleep 1
export DISPLAY=:99
openbox &
MONO_IOMAP=all LD_PRELOAD="$PWD/stubs/ptymodem.so" mono src/bin/Debug/net48/XNTerminal.exe
