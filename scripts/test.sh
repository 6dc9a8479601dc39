#!/usr/bin/env bash
# Builds every project, starts the stand-ins that the tests need, runs every test under Mono, stops the stand-ins.
set -uo pipefail
cd "$(dirname "$0")/.."
ROOT=$PWD
export MONO_IOMAP=all
if [ -z "${BRIVORIO_NETNS:-}" ]; then
  dotnet build Brivorio.sln -nologo -v q || exit 1
  # The stand-ins and the tests run in a network namespace of their own that has only loopback: nothing leaves
  # the machine and the fixed ports are free. A veth pair holding 127.0.0.1/30 is the local network that the network
  # scan (ScanNetworkForCentralServerDialog) walks: an interface that is not loopback, with only loopback addresses;
  # Mono resolves the machine's name to that interface's address, 127.0.0.1, where the stand-ins listen. /sys is
  # mounted again so Mono sees its state.
  exec env BRIVORIO_NETNS=1 unshare --net --mount bash -c 'ip link set lo up && mount -t sysfs sysfs /sys &&
    { ip link add brv0 type veth peer name brv1 && ip addr add 127.0.0.1/30 dev brv0 && ip link set brv0 up && ip link set brv1 up; }
    exec bash "$0" "$@"' "$0" "$@"
fi
RUN=$(mktemp -d /tmp/brivorio-run.XXXXXX)
PIDS=()
cleanup() { for p in "${PIDS[@]}"; do kill "$p" 2>/dev/null; done; wait 2>/dev/null; }
trap cleanup EXIT
# --- stand-ins (stubs/) started for the tests ---
# SQL Server stand-in: instance BRIVORIO (SQL Server Browser on UDP 1434) on 127.0.0.1:1433, the CNF port 1202,
# the installer's schema (001_Installateur/src/sql) loaded. The tests take the logins from these settings.
export SQL_INSTANCE='127.0.0.1\BRIVORIO'
export SQL_CONNECTION_STRING="Data Source=$SQL_INSTANCE;User ID=brivorio;Password=Brivorio-Test1"
export SQL_LIMITED_CONNECTION_STRING="Data Source=$SQL_INSTANCE;User ID=caissier;Password=Caissier-Test1"
mono stubs/SqlServerStub/bin/Debug/net48/SqlServerStub.exe --data "$RUN/sql" --instance BRIVORIO --port 1433 --port 1202 \
  --sysadmin brivorio:Brivorio-Test1 --login caissier:Caissier-Test1 --login guest: --schema 001_Installateur/src/sql >"$RUN/sql.log" 2>&1 &
PIDS+=($!)
for _ in $(seq 300); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.1; done
# Central server stand-in, also the activation (licence) server stand-in that refuses: 127.0.0.1:1204 and 1205.
export CENTRAL_SERVER_TOKEN=test-token
CENTRAL_ARGS=(--token "$CENTRAL_SERVER_TOKEN" --data "$RUN/central" --files "$RUN/central/files")
[ -n "${SQL_CONNECTION_STRING:-}" ] && CENTRAL_ARGS+=(--sql "$SQL_CONNECTION_STRING")
mono stubs/CentralServerStub/bin/Debug/net48/CentralServerStub.exe "${CENTRAL_ARGS[@]}" >"$RUN/central.log" 2>&1 &
PIDS+=($!)
for _ in $(seq 100); do (exec 3<>/dev/tcp/127.0.0.1/1204) 2>/dev/null && break; sleep 0.1; done
# --- end of stand-ins ---
XUNIT=$(ls ~/.nuget/packages/xunit.runner.console/2.9.3/tools/net472/xunit.console.exe)
# A display of the run's own on a free number, which Xvfb writes once it is ready (no access control: it is reached
# only from this namespace's processes).
Xvfb -displayfd 3 -ac -nolisten tcp -screen 0 1280x1024x24 3>"$RUN/display" >"$RUN/xvfb.log" 2>&1 & PIDS+=($!)
for _ in $(seq 300); do [ -s "$RUN/display" ] && break; sleep 0.1; done
export DISPLAY=:$(head -1 "$RUN/display")
# A run that hangs prints every thread's stack (SIGQUIT) after 15 minutes, then stops.
timeout -s QUIT -k 20 900 mono "$XUNIT" tests/Brivorio.Tests/bin/Debug/net48/Brivorio.Tests.exe -noshadow -xml "$RUN/results.xml" "$@"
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
