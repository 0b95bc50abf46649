#!/bin/bash
# Starts the stand-ins SIPS talks to on this machine: PostgreSQL (Debian cluster) with the shop
# database and the DMS database, psqlODBC registered as the DB2 ODBC driver (stubs/dms), and the
# SQL Server stand-in (stubs/sqlserver) on 127.0.0.1. Idempotent. Source it to keep the exports:
#   . stubs/start-services.sh
SIPS_SQL_PORT=${SIPS_SQL_PORT:-14330}          # SQL Server stand-in port (host program: server 127.0.0.1,14330)
SIPS_DB_USER=${SIPS_DB_USER:-sips}             # login role for both databases
SIPS_DB_PASSWORD=${SIPS_DB_PASSWORD:-sips}
SIPS_SHOP_DB=${SIPS_SHOP_DB:-sips}             # shop database (SQL Server side)
SIPS_DMS_DB=${SIPS_DMS_DB:-infodms}            # DMS database (ODBC side)
PG_SUPER_PASSWORD=${PG_SUPER_PASSWORD:-postgres}
SIPS_LINKED_SCHEMA=${SIPS_LINKED_SCHEMA:-bimp_070011}  # shop-database schema standing in for ClassHelper.test's linked database
SIPS_DMS_PORT=${SIPS_DMS_PORT:-50000}          # DB2's port, preset by frmRegisterDB2: forwarded to PostgreSQL

sips_start_services() {
    local root ver pgport dll
    root=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
    ver=$(pg_lsclusters -h | awk '$2 == "main" { print $1; exit }')
    [ -n "$ver" ] || { echo "start-services: no PostgreSQL cluster 'main'" >&2; return 1; }
    pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" && $4 == "online" { ok = 1 } END { exit !ok }' ||
        pg_ctlcluster "$ver" main start || return 1
    pgport=$(pg_lsclusters -h | awk -v v="$ver" '$1 == v && $2 == "main" { print $3 }')
    export PGHOST=127.0.0.1 PGPORT=$pgport PGUSER=$SIPS_DB_USER PGPASSWORD=$SIPS_DB_PASSWORD

    sips_pg_super -c "alter role postgres password '$PG_SUPER_PASSWORD'" || return 1
    [ "$(sips_pg_super -Atc "select 1 from pg_roles where rolname = '$SIPS_DB_USER'")" = 1 ] ||
        sips_pg_super -c "create role \"$SIPS_DB_USER\" login password '$SIPS_DB_PASSWORD'" || return 1
    for db in "$SIPS_SHOP_DB" "$SIPS_DMS_DB"; do
        [ "$(sips_pg_super -Atc "select 1 from pg_database where datname = '$db'")" = 1 ] ||
            sips_pg_super -c "create database \"$db\" owner \"$SIPS_DB_USER\"" || return 1
    done

    bash "$root/stubs/dms/register-odbc.sh" || return 1
    (exec 3<>/dev/tcp/127.0.0.1/"$SIPS_DMS_PORT") 2>/dev/null ||
        { nohup socat TCP-LISTEN:"$SIPS_DMS_PORT",bind=127.0.0.1,fork,reuseaddr TCP:127.0.0.1:"$pgport" >/dev/null 2>&1 & }
    [ "$(sips_pg_tables "$SIPS_DMS_DB")" != 0 ] ||
        psql -X -q -v ON_ERROR_STOP=1 -d "$SIPS_DMS_DB" -f "$root/stubs/dms/schema.sql" || return 1

    dll=$root/stubs/sqlserver/bin/Debug/net10.0/SqlServerStub.dll
    if ! sips_listening || [ "$(sips_pg_tables "$SIPS_SHOP_DB")" = 0 ]; then
        dotnet build "$root/stubs/sqlserver/SqlServerStub.csproj" -nologo -v q || return 1
    fi
    if [ "$(sips_pg_tables "$SIPS_SHOP_DB")" = 0 ]; then
        for f in "$root"/004_SIPS/sql/*.sql; do
            dotnet "$dll" --run "$SIPS_SHOP_DB" "$SIPS_DB_USER" "$SIPS_DB_PASSWORD" "$f" || return 1
        done
    fi
    psql -X -q -v ON_ERROR_STOP=1 -d "$SIPS_SHOP_DB" -c "create schema if not exists $SIPS_LINKED_SCHEMA" \
        -c "create table if not exists $SIPS_LINKED_SCHEMA.tb_cllx (like public.tb_cllx)" || return 1
    export SQLSTUB_LINKED="192.168.1.119.BIMP_070011=$SIPS_LINKED_SCHEMA"
    if ! sips_listening; then
        nohup dotnet "$dll" "$SIPS_SQL_PORT" >"${TMPDIR:-/tmp}/SqlServerStub.log" 2>&1 &
        for _ in $(seq 60); do sips_listening && break; sleep 0.5; done
        sips_listening || { echo "start-services: stand-in did not start, see ${TMPDIR:-/tmp}/SqlServerStub.log" >&2; return 1; }
    fi

    case ":${LD_LIBRARY_PATH:-}:" in *":$root/stubs/devices/lib:"*) ;;
        *) export LD_LIBRARY_PATH=$root/stubs/devices/lib${LD_LIBRARY_PATH:+:$LD_LIBRARY_PATH} ;; esac
    export MONO_IOMAP=all
}
# Administration as the postgres user over the local socket (peer authentication).
sips_pg_super() { (cd / && env -u PGHOST -u PGUSER -u PGPASSWORD runuser -u postgres -- psql -X -q -v ON_ERROR_STOP=1 -p "$PGPORT" "$@"); }
sips_pg_tables() { psql -X -Atd "$1" -c "select count(*) from pg_tables where schemaname not in ('pg_catalog', 'information_schema')"; }
sips_listening() { (exec 3<>/dev/tcp/127.0.0.1/"$SIPS_SQL_PORT") 2>/dev/null; }

sips_start_services || { echo "start-services: failed" >&2; return 1 2>/dev/null || exit 1; }
