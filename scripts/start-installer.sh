#!/usr/bin/env bash
# Starts the installer's wizard under Mono (under Xvfb when there is no display) with the stand-ins it talks to, in a
# network namespace that has only loopback (nothing leaves the machine; the machine's name resolves to 127.0.0.1 there)
# and a mount namespace where the installer's data folder (/usr/share/Brivorio under Mono) is .run/installer/data and
# Mono's trust stores (/usr/share/.mono/certs, new-certs) are copies in .run/installer.
# Everything is kept in .run/installer: delete it to start from a machine with nothing installed.
# - SQL Server stand-in: instance BRIVORIO (<machine>\BRIVORIO or 127.0.0.1\BRIVORIO), data in .run/installer/sql;
#   logins sa / Brivorio-Sa1 (a sysadmin) and caissier / Caissier1 (not a sysadmin). SERVEUR_ACTIVATION_HOST=127.0.0.1
#   and SERVEUR_ACTIVATION_SECURE=False are set in its ConfigurationEntry table.
# - Central server stand-in on 127.0.0.1:1204 (HTTP) and 1205 (HTTPS), token "brivorio"; on the same ports the
#   activation (licence) server, which refuses every request. Its certificate is put in Mono's TLS trust store
#   (cert-sync): the ServeurCentral panel's "Oui" saves it through X509Store, which Mono's TLS doesn't read.
# - The installer, started in .run/installer (Mono has no Program Files folder: the default install folder is
#   .run/installer/Brivorio). Arguments are passed on: `auto` for the automatic update, `uninstall` to uninstall.
# The stand-ins are stopped when the installer exits.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
RUN=$PWD/.run/installer
if [ -z "${BRIVORIO_NETNS:-}" ]; then
  for p in 001_Installateur/src/Installateur stubs/SqlServerStub/SqlServerStub stubs/CentralServerStub/CentralServerStub; do
    [ -f "$(dirname $p)/bin/Debug/net48/$(basename $p).exe" ] || dotnet build "$p.vbproj" -nologo -v q
  done
  exec env BRIVORIO_NETNS=1 unshare --net --mount bash "$0" "$@"
fi
ip link set lo up
# The network scan walks an interface that is not loopback: a veth pair holding only 127.0.0.1/30, as in test.sh
# (Mono resolves the machine's name to that interface's address).
mount -t sysfs sysfs /sys && ip link add brv0 type veth peer name brv1 && ip addr add 127.0.0.1/30 dev brv0 &&
  ip link set brv0 up && ip link set brv1 up || true
mkdir -p "$RUN/data" /usr/share/Brivorio
mount --bind "$RUN/data" /usr/share/Brivorio
for d in certs new-certs; do [ -d "$RUN/$d" ] || cp -a /usr/share/.mono/$d "$RUN/$d"; mount --bind "$RUN/$d" /usr/share/.mono/$d; done
PIDS=()
trap 'kill "${PIDS[@]}" 2>/dev/null; wait' EXIT
SQL=(--data "$RUN/sql" --instance BRIVORIO --port 1433 --port 1202 --sysadmin sa:Brivorio-Sa1 --login caissier:Caissier1 --login guest:)
[ -f "$RUN/sql/dramefen.db" ] || SQL+=(--schema 001_Installateur/src/sql)
mono stubs/SqlServerStub/bin/Debug/net48/SqlServerStub.exe "${SQL[@]}" >"$RUN/sql.log" 2>&1 & PIDS+=($!)
mono stubs/CentralServerStub/bin/Debug/net48/CentralServerStub.exe --token brivorio --data "$RUN/central" --files "$RUN/central/files" >"$RUN/central.log" 2>&1 & PIDS+=($!)
for _ in $(seq 300); do (exec 3<>/dev/tcp/127.0.0.1/1433 && exec 4<>/dev/tcp/127.0.0.1/1204) 2>/dev/null && break; sleep 0.1; done
curl -s http://127.0.0.1:1204/system/security/certificate | openssl x509 -inform der -out "$RUN/central.pem" && cert-sync "$RUN/central.pem" >/dev/null
csharp -r:System.Data -e 'var c = new System.Data.SqlClient.SqlConnection(@"Data Source=127.0.0.1\BRIVORIO;Initial Catalog=dramefen;User ID=sa;Password=Brivorio-Sa1"); c.Open();
  foreach (var kv in new[] { new[] { "SERVEUR_ACTIVATION_HOST", "127.0.0.1" }, new[] { "SERVEUR_ACTIVATION_SECURE", "False" } }) {
    var q = new System.Data.SqlClient.SqlCommand("DELETE FROM ConfigurationEntry WHERE [Key] = @k AND Application = @a; INSERT INTO ConfigurationEntry ([Key], Application, Value) VALUES (@k, @a, @v)", c);
    q.Parameters.AddWithValue("@k", kv[0]); q.Parameters.AddWithValue("@a", ""); q.Parameters.AddWithValue("@v", kv[1]); q.ExecuteNonQuery(); }'
cd "$RUN"
if [ -n "${DISPLAY:-}" ]; then
  mono "$OLDPWD/001_Installateur/src/bin/Debug/net48/Installateur.exe" "$@"
else
  xvfb-run -a mono "$OLDPWD/001_Installateur/src/bin/Debug/net48/Installateur.exe" "$@"
fi
