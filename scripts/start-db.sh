#!/usr/bin/env bash
# Starts the database side of the program: a local PostgreSQL cluster and, in front of it, the SQL Server
# stand-in (stubs/SqlServer) on 127.0.0.1:1433. The database is made afresh from db/ on every start.
# Settings (environment): MITERIO_SQL_PORT (1433), MITERIO_PG_PORT (54329), MITERIO_PGDATA (/tmp/miterio-pg).
set -euo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
OUT="$ROOT/out"
PGBIN="${PGBIN:-$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)}"
PGPORT="${MITERIO_PG_PORT:-54329}"
PGDATA="${MITERIO_PGDATA:-/tmp/miterio-pg}"
export MITERIO_SQL_PORT="${MITERIO_SQL_PORT:-1433}"
export MITERIO_PG="Host=127.0.0.1;Port=$PGPORT;Username=postgres;Database=miterio"
mkdir -p "$OUT"
# pid and log of the stand-in, one pair a port
SUF=""; [ "$MITERIO_SQL_PORT" = 1433 ] || SUF="-$MITERIO_SQL_PORT"

# PostgreSQL refuses to run as root: run its tools as the postgres user then
as_pg() { if [ "$(id -u)" = 0 ]; then runuser -u postgres -- "$@"; else "$@"; fi; }

# 1. PostgreSQL
if [ ! -f "$PGDATA/PG_VERSION" ]; then
  mkdir -p "$PGDATA"
  [ "$(id -u)" = 0 ] && chown postgres:postgres "$PGDATA"
  as_pg "$PGBIN/initdb" -D "$PGDATA" -U postgres --auth=trust -E UTF8 --locale=C >/dev/null
fi
if ! as_pg "$PGBIN/pg_ctl" -D "$PGDATA" status >/dev/null 2>&1; then
  as_pg "$PGBIN/pg_ctl" -D "$PGDATA" -l "$PGDATA/server.log" -w \
    -o "-p $PGPORT -k /tmp -c listen_addresses=127.0.0.1" start >/dev/null
fi

# 2. The stand-in: build, stop the one this script started before, load db/ afresh, start
if ! log=$(dotnet build "$ROOT/stubs/SqlServer/SqlServer.csproj" -c Release -o "$OUT/sqlserver" -nologo -v q 2>&1); then
  echo "$log" >&2
  exit 1
fi
if [ -f "$OUT/sqlserver$SUF.pid" ]; then
  kill "$(cat "$OUT/sqlserver$SUF.pid")" 2>/dev/null || true
  rm -f "$OUT/sqlserver$SUF.pid"
  sleep 1
fi
dotnet "$OUT/sqlserver/SqlServerStandIn.dll" --db "$ROOT/db" --load
nohup dotnet "$OUT/sqlserver/SqlServerStandIn.dll" --db "$ROOT/db" >"$OUT/sqlserver$SUF.log" 2>&1 &
echo $! >"$OUT/sqlserver$SUF.pid"

for _ in $(seq 1 60); do
  if (exec 3<>"/dev/tcp/127.0.0.1/$MITERIO_SQL_PORT") 2>/dev/null; then
    echo "SQL Server stand-in ready on 127.0.0.1:$MITERIO_SQL_PORT (log: out/sqlserver$SUF.log)"
    exit 0
  fi
  sleep 0.5
done
echo "SQL Server stand-in did not start; see $OUT/sqlserver$SUF.log" >&2
exit 1
