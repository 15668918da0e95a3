#!/usr/bin/env bash
# Sets up a new Debian machine for H2482KC, and starts its services; safe to run twice.
# Mono runs the program, Xvfb gives it a display where none is, PostgreSQL stands in for the
# Oracle server, and CUPS with the queue PDF (cups-pdf) stands in for the printer.
set -e
cd "$(dirname "$0")"
SUDO=""
[ "$(id -u)" = 0 ] || SUDO=sudo

packages="mono-complete xvfb xdotool libgdiplus fonts-ipafont-gothic postgresql cups printer-driver-cups-pdf poppler-utils"
missing=""
for p in $packages; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
    $SUDO apt-get update
    $SUDO env DEBIAN_FRONTEND=noninteractive apt-get install -y $missing
fi

wait_for() { for _ in $(seq 60); do "$@" && return; sleep 1; done; echo "setup.sh: gave up waiting for: $*" >&2; exit 1; }

# PostgreSQL: the role and database that src/INI/共通初期設定.xml names, the schema and the
# Oracle built-ins of the stand-in.
read -r pgver pgcluster pgport _ _ pgdata _ < <(pg_lsclusters -h | head -n 1)
if ! $SUDO runuser -u postgres -- pg_isready -q; then
    # A killed server leaves its lock files; once another process has that pid, the server won't start.
    for f in "$pgdata/postmaster.pid" "/var/run/postgresql/.s.PGSQL.$pgport.lock"; do
        pid=$($SUDO head -n 1 "$f" 2>/dev/null) && ! grep -qx postgres "/proc/$pid/comm" 2>/dev/null && $SUDO rm -f "$f"
    done
    $SUDO pg_ctlcluster "$pgver" "$pgcluster" start >/dev/null 2>&1 || true
fi
wait_for $SUDO runuser -u postgres -- pg_isready -q
psql_admin() { $SUDO runuser -u postgres -- psql -v ON_ERROR_STOP=1 -tAq "$@"; }
[ "$(psql_admin -c "SELECT 1 FROM pg_roles WHERE rolname = 'h2482kc'")" = 1 ] ||
    psql_admin -c "CREATE ROLE h2482kc LOGIN PASSWORD 'h2482kc'"
[ "$(psql_admin -c "SELECT 1 FROM pg_database WHERE datname = 'h2482kc'")" = 1 ] ||
    psql_admin -c "CREATE DATABASE h2482kc OWNER h2482kc"
for f in db/H2482KC.sql stubs/Oracle.DataAccess/oracle_compat.sql; do
    PGPASSWORD=h2482kc PGOPTIONS=--client-min-messages=warning psql -h localhost -U h2482kc -d h2482kc -v ON_ERROR_STOP=1 -q -f "$f"
done

# CUPS: the queue PDF writes each print job as a PDF file.
lpstat -r 2>/dev/null | grep -q "is running" || $SUDO cupsd
wait_for sh -c 'lpstat -r 2>/dev/null | grep -q "is running"'
lpstat -p PDF >/dev/null 2>&1 ||
    $SUDO lpadmin -p PDF -v cups-pdf:/ -E -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
