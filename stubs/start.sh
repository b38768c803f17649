#!/usr/bin/env bash
# Starts the program against the stand-ins of this machine: builds all; lists the stand-in
# adapter COM7 in a private registry (MONO_REGISTRY_PATH); starts the gateway stand-in
# (stubs/Gateway.vb) with the discovery key of frmTerminal; links a pty as COM7 in the program's
# folder, bridged to the stand-in by socat; points the SSDP setting at 127.0.0.1 in the built
# valraBex.exe.config; runs the program on $DISPLAY with the modem-line shim (stubs/ptyshim.c)
# and, when it exits, ends what it started, by id.
set -eu
cd "$(dirname "$0")/.."
dotnet build src/valraBex.vbproj -nologo -v q
dotnet build stubs/Gateway.vbproj -nologo -v q
gcc -shared -fPIC -o stubs/ptyshim.so stubs/ptyshim.c -ldl
app=$PWD/src/bin/Debug/net48
gateway=$PWD/stubs/bin/Debug/net48/Gateway.exe
shim=$PWD/stubs/ptyshim.so
sed -i 's#<value>239.255.255.250</value>#<value>127.0.0.1</value>#' $app/valraBex.exe.config
export MONO_REGISTRY_PATH=$PWD/stubs/bin/registry
mono $gateway --register COM7

mono $gateway DEVICE_KEY_HERE &
pids=$!
trap 'kill $pids 2>/dev/null' EXIT
sleep 1
socat PTY,link=$app/COM7,raw,echo=0 TCP:127.0.0.1:5500 &
pids="$pids $!"
cd $app
LD_PRELOAD=$shim mono valraBex.exe
