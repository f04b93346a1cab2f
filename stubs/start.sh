#!/bin/bash
# Start command: runs the program against the stand-in for the USB IO board (stubs/kernel32.c).
# Builds the program and the stand-in, makes the board file stubs/board.txt when it is missing,
# registers it as DeviceName in a Mono registry folder of its own (stubs/registry, never the
# machine's store) and runs the program. Edit stubs/board.txt to press switches; read it to see
# the LEDs.
set -e
cd "$(dirname "$0")/.."
dotnet build src -v q -nologo
gcc -shared -fPIC -o stubs/libkernel32.so stubs/kernel32.c
[ -f stubs/board.txt ] || printf 'serial 57 48 1 0\nversion 2\ndate 3 12 9\nswitches 0x05\nleds 0x00\n' > stubs/board.txt
key=stubs/registry/LocalMachine/system/currentcontrolset/services/norraren/usbiods/parameters
mkdir -p $key
echo "<values><value name=\"DeviceName\" type=\"string\">$PWD/stubs/board.txt</value></values>" > $key/values.xml
LD_LIBRARY_PATH=$PWD/stubs MONO_REGISTRY_PATH=$PWD/stubs/registry exec mono src/bin/Debug/net48/USBIOVBNET.exe
