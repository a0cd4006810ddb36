#!/usr/bin/env bash
# Starts RalnoBex with the modem stand-in and ends them together: socat's pseudo-terminals and the
# modem (serial on COM7, or USB on COM8, or USB on COM8 and COM9), then the program. Lines typed
# here go to the modem (see the top of stubs/Modem/Modem.vb); quit, or closing the program, ends all.
# Usage: bash stubs/start.sh [serial|usb|usb2]
set -eu
kind=${1:-serial}
root=$(cd "$(dirname "$0")/.." && pwd)
dotnet build "$root/src/RalnoBex.vbproj" -nologo -v q >/dev/null
dotnet build "$root/stubs/Modem/Modem.vbproj" -nologo -v q >/dev/null
cd "$root/src/bin/Debug/net48"
bash "$root/stubs/mono-config.sh" mono.config
export MONO_CONFIG=$PWD/mono.config MONO_IOMAP=all MONO_REGISTRY_PATH=$PWD/registry
rm -f modem.in && mkfifo modem.in
mono "$root/stubs/Modem/bin/Debug/net48/Modem.exe" "$PWD" "$kind" < modem.in &
modem=$!
exec 3>modem.in
port=COM7; [ "$kind" = serial ] || port=COM8
while [ ! -e "$port" ] && kill -0 $modem 2>/dev/null; do sleep 0.2; done
mono RalnoBex.exe &
program=$!
trap 'exec 3>&-; kill $program 2>/dev/null || true; wait $modem 2>/dev/null || true; rm -f modem.in' EXIT
while kill -0 $program 2>/dev/null && kill -0 $modem 2>/dev/null; do
  if read -r -t 1 line; then echo "$line" >&3; elif [ $? -le 128 ]; then sleep 1; fi
done
