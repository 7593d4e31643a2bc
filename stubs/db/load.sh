#!/bin/bash
# Stand-in for the chain's databases, for runs and tests on this machine: (re)creates role IDSA,
# the headquarters database BHQ and the store databases st_s01, st_s02 from the SQL files beside
# this script, and lets IDSA in from 127.0.0.1 / ::1 without a password (the program's connection
# strings carry a placeholder PWD). Run as root with PostgreSQL installed and started; safe to rerun.
set -euo pipefail
cd "$(dirname "$0")"
export PGCLIENTENCODING=UTF8 PGOPTIONS="-c client_min_messages=warning"
su_psql() { runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 "$@"; }
idsa_psql() { psql -X -q -v ON_ERROR_STOP=1 -h 127.0.0.1 -U IDSA "$@"; }

hba=$(su_psql -tAc 'show hba_file')
for net in ::1/128 127.0.0.1/32; do
  line="host all IDSA $net trust"
  grep -qxF "$line" "$hba" || sed -i "1i $line" "$hba"
done
su_psql -tAc 'select pg_reload_conf()' >/dev/null

su_psql -d postgres -f - < create.sql
idsa_psql -d BHQ -f bhq.sql
for db in st_s01 st_s02; do idsa_psql -d "$db" -f store.sql -f "$db.sql"; done
echo "loaded: BHQ st_s01 st_s02 (role IDSA)"
