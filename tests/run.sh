#!/usr/bin/env bash
# Builds RalnoBex, its stand-ins and its tests, and runs the tests under Mono in Xvfb, with a
# window manager so that minimizing works. Ends with the line "N passed, N failed".
set -u
cd "$(dirname "$0")/.."
dotnet build tests/RalnoBex.Tests.vbproj -nologo -v q || exit 1
cd tests/bin/Debug/net48
# The tests start from the settings file that ships with the build, and no modem listed.
cp ../../../../src/RalnoBex_Initial.xml .
rm -rf registry
bash ../../../../stubs/mono-config.sh mono.config
export MONO_CONFIG=$PWD/mono.config MONO_IOMAP=all MONO_REGISTRY_PATH=$PWD/registry
runner="${NUGET_PACKAGES:-$HOME/.nuget/packages}/xunit.runner.console/2.9.3/tools/net48/xunit.console.exe"
xvfb-run -a -s "-screen 0 1024x768x24" bash -c \
  "openbox >/dev/null 2>&1 & sleep 1; mono '$runner' RalnoBex.Tests.exe -parallel none -noshadow -noappdomain -xml results.xml $*" 2>&1 | tee test.log
summary=$(grep -o 'Total: [0-9]*, Errors: [0-9]*, Failed: [0-9]*, Skipped: [0-9]*' test.log | tail -1)
[ -n "$summary" ] || { echo "0 passed, 1 failed"; exit 1; }
read -r total errors failed skipped <<<"$(echo "$summary" | tr -dc '0-9 ' | tr -s ' ')"
echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed"
[ "$((errors + failed))" -eq 0 ] && [ "$total" -gt 0 ]
