#!/usr/bin/env bash
# Installs what ElviLin and its tests need from Debian's packages, then starts PostgreSQL on
# 127.0.0.1 (the stand-in for SQL Server) with the database Elvilin, and cupsd with a default PDF
# queue. Runs as root with no prompt; safe to run again.
set -euo pipefail
cd "$(dirname "$0")"
export DEBIAN_FRONTEND=noninteractive

pkgs="mono-devel xvfb xauth matchbox-window-manager postgresql cups cups-bsd printer-driver-cups-pdf poppler-utils gcc"
missing=""
for p in $pkgs; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  apt-get update -qq
  apt-get install -y -qq $missing >/dev/null
fi

# PostgreSQL on 127.0.0.1:5432. The program logs in as sa with the password given at registration.
ver=$(ls /usr/lib/postgresql | sort -n | tail -1)
pg_lsclusters -h | grep -q "^$ver main" || pg_createcluster "$ver" main >/dev/null
pg_ctlcluster "$ver" main start 2>/dev/null || true
for i in $(seq 30); do pg_isready -q -h 127.0.0.1 && break; sleep 1; done
psql_su() { su postgres -c "psql -v ON_ERROR_STOP=1 -qX $*"; }
psql_su "-c \"DO \\\$\\\$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'sa') THEN CREATE ROLE sa LOGIN SUPERUSER PASSWORD 'elvilin'; END IF; END\\\$\\\$\""
# ELVILIN_DB_RESET=1 drops the database and loads it again from scratch (ends its open sessions).
if [ "${ELVILIN_DB_RESET:-}" = 1 ]; then
  psql_su "-c 'DROP DATABASE IF EXISTS \"Elvilin\" WITH (FORCE)'"
fi
if ! psql_su "-tAc \"SELECT 1 FROM pg_database WHERE datname = 'Elvilin'\"" | grep -q 1; then
  psql_su "-c 'CREATE DATABASE \"Elvilin\" OWNER sa'"
  # A load that fails drops the half-loaded database, so the next run loads it again.
  for f in stubs/sql/*.sql 001_ElviLin/db/*.sql; do
    [ -f "$f" ] || continue
    PGPASSWORD=elvilin PGOPTIONS='-c client_min_messages=warning' \
      psql -v ON_ERROR_STOP=1 -qX -h 127.0.0.1 -U sa -d Elvilin -f "$f" >/dev/null \
      || { psql_su "-c 'DROP DATABASE \"Elvilin\" WITH (FORCE)'"; echo "setup: loading $f failed" >&2; exit 1; }
  done
fi

# CUPS with cups-pdf: every print lands as a PDF file in ~/PDF.
pgrep -x cupsd >/dev/null || /usr/sbin/cupsd
for i in $(seq 30); do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -E -v cups-pdf:/ -m lsb/usr/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null \
    || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
lpadmin -d PDF
