#!/usr/bin/env bash
# Starts the SQL Server stand-in (stubs/SqlServerStub) in the foreground: instance BRIVORIO, reached as
# 127.0.0.1\BRIVORIO (SQL Server Browser on UDP 1434; Mono resolves the machine's name to its network interface, which
# the stand-in does not listen on), TCP 127.0.0.1:1433, and 1202 for the CNF database. Data in $SQL_DATA (default
# .run/sqlserver); the installer's schema (001_Installateur/src/sql) is loaded on the first start.
# Logins: $SQL_SYSADMIN (default sa:Brivorio-Sa1, a sysadmin), $SQL_LOGIN (default caissier:Caissier1, not a sysadmin)
# and guest (no password, for CNF).
set -euo pipefail
cd "$(dirname "$0")/.."
DATA=${SQL_DATA:-$PWD/.run/sqlserver}
EXE=stubs/SqlServerStub/bin/Debug/net48/SqlServerStub.exe
[ -f "$EXE" ] || dotnet build stubs/SqlServerStub/SqlServerStub.vbproj -nologo -v q
ARGS=(--data "$DATA" --instance BRIVORIO --port 1433 --port 1202 --sysadmin "${SQL_SYSADMIN:-sa:Brivorio-Sa1}" --login "${SQL_LOGIN:-caissier:Caissier1}" --login guest:)
[ -f "$DATA/dramefen.db" ] || ARGS+=(--schema 001_Installateur/src/sql)
exec mono "$EXE" "${ARGS[@]}" "$@"
