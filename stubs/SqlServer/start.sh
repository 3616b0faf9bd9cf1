#!/usr/bin/env bash
# SQL Server stand-in: starts PostgreSQL if it is not running, loads sample.sql once, then builds
# and starts the stand-in in the background on 127.0.0.1:${TS_STANDIN_PORT:-14330} (the address
# that src/TablesSearch_AppConfig.xml names), unless it is already listening.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=${TS_STANDIN_PORT:-14330}

if ! pg_lsclusters -h | grep -q .; then
    pg_createcluster "$(ls /usr/lib/postgresql | sort -n | tail -1)" main
fi
read -r version cluster pgport status _ < <(pg_lsclusters -h | head -1)
[ "$status" = online ] || pg_ctlcluster "$version" "$cluster" start

if ! runuser -u postgres -- psql -p "$pgport" -tAc "SELECT 1 FROM pg_database WHERE datname = 'sales'" | grep -q 1; then
    # The postgres user reads the files from a copy it can reach.
    copy=$(mktemp -d)
    cp "$here/sample.sql" "$here/setup.sql" "$copy"
    chmod -R a+rX "$copy"
    (cd "$copy" && runuser -u postgres -- psql -p "$pgport" -q -f sample.sql)
    rm -rf "$copy"
fi

if ! (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; then
    dotnet build "$here/SqlServerStandIn.vbproj" -nologo -v q -o "$here/bin/out" >/dev/null
    nohup mono "$here/bin/out/SqlServerStandIn.exe" 127.0.0.1 "$port" 127.0.0.1 "$pgport" >/tmp/sqlserver-standin.log 2>&1 &
    for _ in $(seq 1 50); do
        (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null && break
        sleep 0.2
    done
fi
echo "SQL Server stand-in on 127.0.0.1,$port"
