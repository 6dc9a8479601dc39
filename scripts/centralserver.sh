#!/usr/bin/env bash
# Starts the central server stand-in (stubs/CentralServerStub) on 127.0.0.1:1204 (HTTP) and 1205 (HTTPS).
# On the same ports it stands in for the activation (licence) server, refusing every request.
# Usage: scripts/centralserver.sh [TOKEN]  -- TOKEN defaults to $CENTRAL_SERVER_TOKEN, else "brivorio".
# SQL_CONNECTION_STRING, when set, is the database that system/backup backs up and restores and that
# system/connectionstring hands out. Data (certificate, backups, files) is kept in .standins/central.
# HTTPS (CENTRAL_SERVER_SECURE=True): Mono's TLS reads only its own trust store, so trust the certificate once:
#   curl -s http://127.0.0.1:1204/system/security/certificate | openssl x509 -inform der -out /tmp/c.pem && cert-sync --user /tmp/c.pem
set -euo pipefail
cd "$(dirname "$0")/.."
dotnet build stubs/CentralServerStub/CentralServerStub.vbproj -nologo -v q >/dev/null
ARGS=(--token "${1:-${CENTRAL_SERVER_TOKEN:-brivorio}}" --data .standins/central --files .standins/central/files)
[ -n "${SQL_CONNECTION_STRING:-}" ] && ARGS+=(--sql "$SQL_CONNECTION_STRING")
exec mono stubs/CentralServerStub/bin/Debug/net48/CentralServerStub.exe "${ARGS[@]}"
