#!/usr/bin/env bash
# Starts the hosts these machines lack, for tries and tests (README): PostgreSQL behind the SQL Server
# stand-in, the stand-in itself with an empty ERP database EMPRESA, Xvfb on :99 with openbox, and an SMTP listener on
# localhost:2525 that keeps each mail in run/mail. Each is left alone when it already runs.
set -euo pipefail
root=$(cd "$(dirname "$0")/.." && pwd)
run="$root/run"; mkdir -p "$run"
pgbin=$(pg_config --bindir 2>/dev/null || echo /usr/lib/postgresql/15/bin)
pgdata=${PGDATA_DIR:-/tmp/eldatia-pgdata}

if ! "$pgbin/pg_isready" -q -h 127.0.0.1 -p 5499; then
  mkdir -p "$pgdata"; chown postgres:postgres "$pgdata"
  [ -f "$pgdata/PG_VERSION" ] || runuser -u postgres -- "$pgbin/initdb" -D "$pgdata" -A trust -U postgres >/dev/null
  runuser -u postgres -- "$pgbin/pg_ctl" -D "$pgdata" -o "-k /tmp -h 127.0.0.1 -p 5499 -c max_connections=300" -l "$pgdata/server.log" -w start >/dev/null
fi
psql -h 127.0.0.1 -p 5499 -U postgres -Atc "SELECT 1 FROM pg_database WHERE datname='sqlserver'" | grep -q 1 ||
  psql -h 127.0.0.1 -p 5499 -U postgres -qc "CREATE DATABASE sqlserver"

if ! (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null; then
  dotnet build "$root/stubs/SqlServer" -c Release -o "$run/sqlserver" -v q -nologo >/dev/null
  dotnet "$run/sqlserver/SqlServer.dll" --create-db EMPRESA "$root/stubs/SqlServer/erp.sql"
  nohup dotnet "$run/sqlserver/SqlServer.dll" >"$run/sqlserver.log" 2>&1 &
  for i in $(seq 50); do (exec 3<>/dev/tcp/127.0.0.1/1433) 2>/dev/null && break; sleep 0.2; done
fi

if ! pgrep -f "Xvfb :99" >/dev/null; then
  rm -f /tmp/.X99-lock /tmp/.X11-unix/X99
  nohup Xvfb :99 -screen 0 1280x800x24 >"$run/xvfb.log" 2>&1 &
  sleep 1
fi
# A window manager on that display: minimising and maximising are its work.
pgrep -x openbox >/dev/null || { DISPLAY=:99 nohup openbox >"$run/openbox.log" 2>&1 & sleep 1; }

if ! (exec 3<>/dev/tcp/127.0.0.1/2525) 2>/dev/null; then
  nohup /usr/bin/python3 -m aiosmtpd -n -l localhost:2525 -c aiosmtpd.handlers.Mailbox "$run/mail" >"$run/smtp.log" 2>&1 &
  sleep 1
fi
echo "hosts ready: PostgreSQL 5499, SQL Server stand-in 1433, Xvfb :99 (openbox), SMTP 2525 (mail in $run/mail)"
