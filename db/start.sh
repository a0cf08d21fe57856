#!/usr/bin/env bash
# Starts what the program and the tests need, and does nothing that is done already:
# MariaDB (installed where missing), the databases loaded from db/ where missing (db/load.sh),
# and the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1:1433, in the background.
# Stand-in log: /tmp/sqlserver-standin.log, its process id: /tmp/sqlserver-standin.pid.
set -euo pipefail
root="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"
port="${SQLSERVER_STANDIN_PORT:-1433}"
log=/tmp/sqlserver-standin.log

port_open() { (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; }

if ! command -v mariadbd >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server mariadb-client >/dev/null
fi
if ! mariadb -e 'SELECT 1' >/dev/null 2>&1; then
    service mariadb start
fi
"$root/db/load.sh"

if port_open; then
    exit 0
fi
echo "Building and starting the SQL Server stand-in (log: $log)"
dotnet build -c Release "$root/stubs/SqlServer" -nologo -v q >"$log" 2>&1 || { cat "$log" >&2; exit 1; }
setsid nohup dotnet "$root/stubs/SqlServer/bin/Release/net10.0/SqlServer.dll" --port="$port" >>"$log" 2>&1 < /dev/null &
echo $! > /tmp/sqlserver-standin.pid
for _ in $(seq 1 60); do
    if port_open; then
        exit 0
    fi
    sleep 1
done
echo "The SQL Server stand-in did not answer on port $port; see $log" >&2
exit 1
