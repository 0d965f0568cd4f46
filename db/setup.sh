#!/usr/bin/env bash
# Installs what SK5012 needs from Debian's packages when missing, starts PostgreSQL, creates the
# sk5012 role and database and loads db/schema.sql into it.
set -euo pipefail
cd "$(dirname "$0")/.."
need=()
command -v mono >/dev/null || need+=(mono-devel)
command -v xvfb-run >/dev/null || need+=(xvfb xauth)
command -v pg_ctlcluster >/dev/null || need+=(postgresql)
command -v pdftotext >/dev/null || need+=(poppler-utils)
[ -f /usr/share/fonts/opentype/ipafont-gothic/ipag.ttf ] || need+=(fonts-ipafont-gothic)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update -q
  DEBIAN_FRONTEND=noninteractive apt-get install -y -q "${need[@]}"
fi
ver=$(ls /etc/postgresql | sort -n | tail -n 1)
pg_ctlcluster "$ver" main start 2>/dev/null || pg_ctlcluster "$ver" main status >/dev/null
su postgres -c "psql -q -tc \"SELECT 1 FROM pg_roles WHERE rolname='sk5012'\"" | grep -q 1 \
  || su postgres -c "psql -q -c \"CREATE ROLE sk5012 LOGIN PASSWORD 'sk5012'\""
su postgres -c "psql -q -tc \"SELECT 1 FROM pg_database WHERE datname='sk5012'\"" | grep -q 1 \
  || su postgres -c "createdb -O sk5012 sk5012"
PGPASSWORD=sk5012 psql -q -h localhost -U sk5012 -d sk5012 -v ON_ERROR_STOP=1 -f db/schema.sql
