#!/usr/bin/env bash
# Builds the three parts and the stand-ins into out/, laid out as the installer lays them out,
# then runs the tests under Mono on a display of their own and ends with "N passed, N failed".
set -euo pipefail
cd "$(dirname "$0")"
out="$PWD/out"
for part in TormeRixPCSD2005ShellExtension TormeRixPCSpeedDialer2005 TormeRixPCSD2005CustomActions; do
	dotnet build -nologo -v q "-clp:ErrorsOnly;NoSummary" -o "$out" "$part"/src/*.vbproj
done
make -s -C stubs OUT="$out"
dotnet build -nologo -v q "-clp:ErrorsOnly;NoSummary" -o tests/bin/out tests/PCSD2005.Tests.vbproj
cp "$out"/lib*.so "$out"/PCSD2005 tests/bin/out/

# The tests get a registry of their own (Mono keeps HKCU under $HOME/.mono, HKLM under
# MONO_REGISTRY_PATH) and an X display of their own, for the hotkeys they grab.
scratch=$(mktemp -d)
display=99
while [ -e /tmp/.X$display-lock ]; do display=$((display + 1)); done
Xvfb :$display -screen 0 1280x800x24 -nolisten tcp >/dev/null 2>&1 &
xvfb=$!
trap 'kill $xvfb 2>/dev/null; rm -rf "$scratch"' EXIT
sleep 1
status=0
(cd tests/bin/out && HOME="$scratch" MONO_REGISTRY_PATH="$scratch/machine" DISPLAY=:$display MONO_IOMAP=all \
	LD_LIBRARY_PATH="$PWD" mono xunit.console.exe PCSD2005.Tests.dll -noshadow -parallel none) | tee "$scratch/log" || status=$?
summary=$(grep -Eo 'Total: [0-9]+, Errors: [0-9]+, Failed: [0-9]+, Skipped: [0-9]+' "$scratch/log" | tail -1)
read -r total errors failed skipped <<< "$(echo "$summary" | tr -cs "0-9" " ")"
echo "$((total - errors - failed - skipped)) passed, $((errors + failed)) failed"
exit $status
