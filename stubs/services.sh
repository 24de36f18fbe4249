#!/usr/bin/env bash
# Starts (start) or stops (stop) the stand-ins the program and the tests need, idempotently, as root:
#  - PostgreSQL (Debian's cluster; created if the machine has none), with the role and the DormeTro
#    database the SQL Server stand-in uses;
#  - the ODBC driver for PostgreSQL (odbc-postgresql) registered with unixODBC as "PostgreSQL Unicode";
#  - the SQL Server stand-in (stubs/TdsServer) on 127.0.0.1:$TDS_PORT, which applies
#    003_DormeTro/src/Database/DormeTro.sql to the empty DormeTro database on its first start;
#  - the SMTP stand-in (stubs/SmtpServer) on 127.0.0.1:$SMTP_PORT, login dormetro/dormetro, storing
#    each message it receives in /var/lib/smtp-standin/mail;
#  - DormeTro's settings (003_DormeTro/DormeTro.config.local) merged into its configuration file,
#    so the program talks to the stand-in.
# `stop` stops the stand-ins, and PostgreSQL if this script started it.
set -uo pipefail
cd "$(dirname "$0")/.."
ROOT=$(pwd)
PORT=${TDS_PORT:-14330}
ROLE=dormetro PASS=dormetro DB=DormeTro
STATE=/tmp/dormetro-services-$(printf '%s' "$ROOT" | md5sum | cut -c1-8)
# DormeTro's configuration file: CommonApplicationData\<Company>\<Product>\DormeTro.config, under Mono in
# /usr/share; the program's own, and the one it reads when the test assembly hosts it (My.Application.Info
# then names the test assembly).
CONFIGS="/usr/share/RenleTro/DormeTro/DormeTro.config"
mkdir -p "$STATE"

psql_() { (cd / && runuser -u postgres -- psql -p "$PGPORT" -v ON_ERROR_STOP=1 -qAt "$@"); }
alive() { [ -f "$STATE/$1.pid" ] && kill -0 "$(cat "$STATE/$1.pid")" 2>/dev/null; }
listening() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

start_postgres() {
    command -v pg_lsclusters >/dev/null || { echo "services.sh: PostgreSQL is missing (apt-get install postgresql odbc-postgresql)"; return 1; }
    local ver name status
    read -r ver name PGPORT status _ < <(pg_lsclusters -h | head -1)
    if [ -z "${ver:-}" ]; then
        ver=$(ls /usr/lib/postgresql | sort -V | tail -1) name=main
        pg_createcluster "$ver" main >/dev/null || return 1
        read -r ver name PGPORT status _ < <(pg_lsclusters -h | head -1)
    fi
    if [ "$status" != online ]; then
        pg_ctlcluster "$ver" "$name" start || return 1
        echo "$ver $name" > "$STATE/postgres-started"
    fi
    for _ in $(seq 30); do psql_ -c 'SELECT 1' >/dev/null 2>&1 && break; sleep 1; done
    [ "$(psql_ -c "SELECT 1 FROM pg_roles WHERE rolname = '$ROLE'")" = 1 ] ||
        psql_ -c "CREATE ROLE $ROLE LOGIN CREATEDB PASSWORD '$PASS'" || return 1
    [ "$(psql_ -c "SELECT 1 FROM pg_database WHERE datname = '${DB,,}'")" = 1 ] ||
        psql_ -c "CREATE DATABASE ${DB,,} OWNER $ROLE" || return 1
}

start_odbc() {
    odbcinst -q -d -n "PostgreSQL Unicode" >/dev/null 2>&1 ||
        odbcinst -i -d -f /usr/share/psqlodbc/odbcinst.ini.template >/dev/null
}

start_standin() {
    dotnet build stubs/TdsServer/TdsServer.csproj -nologo -v q -clp:ErrorsOnly >/dev/null || { echo "services.sh: stubs/TdsServer does not build"; return 1; }
    alive tds && return 0
    if listening "$PORT"; then echo "services.sh: port $PORT is already served; using it"; return 0; fi
    nohup dotnet stubs/TdsServer/bin/Debug/net10.0/TdsServer.dll --port "$PORT" --login "$ROLE" --password "$PASS" \
        --pg "Host=127.0.0.1;Port=$PGPORT;Username=$ROLE;Password=$PASS" \
        --init-db "$DB" --schema 003_DormeTro/src/Database/DormeTro.sql > "$STATE/tds.log" 2>&1 &
    echo $! > "$STATE/tds.pid"
    for _ in $(seq 60); do
        listening "$PORT" && return 0
        alive tds || break
        sleep 0.5
    done
    echo "services.sh: the SQL Server stand-in did not start:"; cat "$STATE/tds.log"
    return 1
}

SMTP_PORT=${SMTP_PORT:-2525}
start_smtp() {
    bash stubs/SmtpServer/setup.sh >/dev/null || { echo "services.sh: SMTP stand-in setup failed"; return 1; }
    alive smtp && return 0
    if listening "$SMTP_PORT"; then echo "services.sh: port $SMTP_PORT is already served; using it"; return 0; fi
    nohup mono stubs/SmtpServer/bin/Debug/net48/SmtpServer.exe --port "$SMTP_PORT" --user dormetro --password dormetro \
        --maildir /var/lib/smtp-standin/mail --cert /var/lib/smtp-standin/cert.pfx > "$STATE/smtp.log" 2>&1 &
    echo $! > "$STATE/smtp.pid"
    for _ in $(seq 40); do listening "$SMTP_PORT" && return 0; alive smtp || break; sleep 0.25; done
    echo "services.sh: the SMTP stand-in did not start:"; cat "$STATE/smtp.log"; return 1
}

install_settings() {
    local config
    for config in $CONFIGS; do
        python3 - 003_DormeTro/DormeTro.config.local "$config" <<'PY' || return 1
import os, shutil, sys, xml.etree.ElementTree as ET
src, dst = sys.argv[1], sys.argv[2]
wanted = {a.get('key'): a.get('value') for a in ET.parse(src).getroot().find('AppConfig')}
if not os.path.exists(dst):
    os.makedirs(os.path.dirname(dst), exist_ok=True)
    shutil.copyfile(src, dst)
    sys.exit()
tree = ET.parse(dst)
section = tree.getroot().find('AppConfig')
have = {a.get('key'): a for a in section}
changed = False
for key, value in wanted.items():
    if key not in have:
        ET.SubElement(section, 'add', key=key, value=value)
        changed = True
    elif have[key].get('value') != value:
        have[key].set('value', value)
        changed = True
if changed:
    tree.write(dst, encoding='utf-8', xml_declaration=True)
PY
    done
}

case "${1:-}" in
    start)
        start_postgres && start_odbc && start_standin && start_smtp && install_settings
        ;;
    stop)
        if alive tds; then kill "$(cat "$STATE/tds.pid")"; fi
        if alive smtp; then kill "$(cat "$STATE/smtp.pid")"; fi
        rm -f "$STATE/tds.pid" "$STATE/smtp.pid"
        if [ -f "$STATE/postgres-started" ]; then
            read -r ver name < "$STATE/postgres-started"
            pg_ctlcluster "$ver" "$name" stop
            rm -f "$STATE/postgres-started"
        fi
        ;;
    *)
        echo "usage: $0 start|stop"; exit 2
        ;;
esac
