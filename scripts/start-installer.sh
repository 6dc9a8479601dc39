#!/usr/bin/env bash
# Starts the installer's wizard under Mono (under Xvfb when there is no display). Arguments are passed on:
# `auto` for the automatic update, `uninstall` to start on the uninstall panel.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
EXE=001_Installateur/src/bin/Debug/net48/Installateur.exe
[ -f "$EXE" ] || dotnet build 001_Installateur/src/Installateur.vbproj -nologo -v q
if [ -n "${DISPLAY:-}" ]; then
  exec mono "$EXE" "$@"
else
  exec xvfb-run -a mono "$EXE" "$@"
fi
