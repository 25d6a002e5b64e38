#!/usr/bin/env bash
# Starts SelmeZo with the logger stand-in on COM3: builds the program, the stand-in and the pty shim,
# makes the COM3/DEV3 pseudo-terminal pair with socat in the program's folder, starts the stand-in on
# DEV3 with the sample memory, lists COM3 in a Mono registry of its own, sets up the PDF printer
# (stubs/printer.sh), and runs the program there.
# What it started ends when the program ends. Needs a display (or: xvfb-run -a bash stubs/start.sh).
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$root/src/SelmeZo.vbproj" -nologo -v q
dotnet build "$root/stubs/Logger/LoggerStandIn.vbproj" -nologo -v q
gcc -shared -fPIC -O2 -o "$root/stubs/ptyshim.so" "$root/stubs/ptyshim.c" -ldl
bash "$root/stubs/printer.sh"
shim="$root/stubs/ptyshim.so"

cd "$root/src/bin/Debug"   # Mono opens the port "COM3" as a file in the current folder
pids=()
trap 'kill "${pids[@]}" 2>/dev/null || true' EXIT
rm -f COM3 DEV3
socat pty,raw,echo=0,link=COM3 pty,raw,echo=0,link=DEV3 & pids+=($!)
for _ in $(seq 50); do [ -e DEV3 ] && break; sleep 0.1; done
LD_PRELOAD="$shim" mono "$root/stubs/Logger/bin/Debug/LoggerStandIn.exe" DEV3 "$root/stubs/Logger/sample-memory.txt" > logger.log 2>&1 & pids+=($!)
for _ in $(seq 100); do grep -q ready logger.log && break; sleep 0.1; done

# Connect lists the ports named "\Device\Silabser..." under HKLM\Hardware\DeviceMap\SerialComm.
mkdir -p registry/LocalMachine/hardware/devicemap/serialcomm
echo '<values><value name="\Device\Silabser0" type="string">COM3</value></values>' > registry/LocalMachine/hardware/devicemap/serialcomm/values.xml
MONO_REGISTRY_PATH="$PWD/registry" MONO_IOMAP=all LD_PRELOAD="$shim" mono SelmeZo.exe
