#!/usr/bin/env bash
# Starts the program against the stand-ins of this machine: builds all, starts the gateway
# stand-in (stubs/Gateway.vb) with the discovery key of frmTerminal, points the SSDP setting at
# 127.0.0.1 in the built valraBex.exe.config, runs the program on $DISPLAY and, when it exits,
# ends what it started, by id.
set -eu
cd "$(dirname "$0")/.."
dotnet build src/valraBex.vbproj -nologo -v q
dotnet build stubs/Gateway.vbproj -nologo -v q
app=src/bin/Debug/net48
sed -i 's#<value>239.255.255.250</value>#<value>127.0.0.1</value>#' $app/valraBex.exe.config

mono stubs/bin/Debug/net48/Gateway.exe DEVICE_KEY_HERE &
gateway=$!
trap 'kill $gateway 2>/dev/null' EXIT
sleep 1
mono $app/valraBex.exe
