#!/usr/bin/env bash
# Starts PCSpeedDialer 2005 from out/ under X11: Xvfb on :99 when no display is set, a system tray,
# and the program with its stand-ins. Arguments go to the program.
set -eu
cd "$(dirname "$0")/out"
if [ -z "${DISPLAY:-}" ]; then
	export DISPLAY=:99
	[ -e /tmp/.X99-lock ] || { Xvfb :99 -screen 0 1280x800x24 >/dev/null 2>&1 & sleep 1; }
fi
pgrep -x trayer >/dev/null || { trayer >/dev/null 2>&1 & sleep 1; }
export MONO_IOMAP=all MONO_ENV_OPTIONS=--profile=xdgopen LD_LIBRARY_PATH="$PWD${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH}"
exec ./PCSD2005 PCSD2005.exe "$@"
