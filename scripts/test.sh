#!/usr/bin/env bash
# Builds every project, starts the stand-ins that the tests need, runs every test under Mono, stops the stand-ins.
set -uo pipefail
cd "$(dirname "$0")/.."
ROOT=$PWD
export MONO_IOMAP=all
dotnet build Brivorio.sln -nologo -v q || exit 1
RUN=$ROOT/.run; rm -rf "$RUN"; mkdir -p "$RUN"
PIDS=()
cleanup() { for p in "${PIDS[@]}"; do kill "$p" 2>/dev/null; done; wait 2>/dev/null; }
trap cleanup EXIT
# --- stand-ins (stubs/) started for the tests ---
# --- end of stand-ins ---
XUNIT=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
xvfb-run -a mono "$XUNIT" tests/Brivorio.Tests/bin/Debug/net48/Brivorio.Tests.dll -noshadow -xml "$RUN/results.xml" "$@"
RC=$?
if [ -f "$RUN/results.xml" ]; then
  python3 - "$RUN/results.xml" <<'PY'
import sys, xml.etree.ElementTree as E
a = E.parse(sys.argv[1]).getroot().find("assembly")
t, f, e, s = (int(a.get(k, 0)) for k in ("total", "failed", "errors", "skipped"))
print(f"{t - f - e - s} passed, {f + e} failed, {s} skipped")
PY
fi
exit $RC
