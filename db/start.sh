#!/usr/bin/env bash
# Starts what the program and the tests need, and does nothing that is done already:
# MariaDB (installed where missing), the databases loaded from db/ where missing (db/load.sh),
# and, in the background, the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1:1433 and the
# external-address stand-in (stubs/ExternalIp) on 127.0.0.1:8089.
# Stand-in logs: /tmp/sqlserver-standin.log, /tmp/externalip-standin.log; process ids: /tmp/*-standin.pid.
set -euo pipefail
root="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"

port_open() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

# start_standin NAME PORT: builds stubs/NAME and starts it on PORT, unless PORT answers already.
start_standin() {
    local name="$1" port="$2" log="/tmp/${1,,}-standin.log"
    if port_open "$port"; then
        return 0
    fi
    echo "Building and starting the $name stand-in (log: $log)"
    dotnet build -c Release "$root/stubs/$name" -nologo -v q >"$log" 2>&1 || { cat "$log" >&2; exit 1; }
    setsid nohup dotnet "$root/stubs/$name/bin/Release/net10.0/$name.dll" --port="$port" >>"$log" 2>&1 < /dev/null &
    echo $! > "/tmp/${name,,}-standin.pid"
    for _ in $(seq 1 60); do
        if port_open "$port"; then
            return 0
        fi
        sleep 1
    done
    echo "The $name stand-in did not answer on port $port; see $log" >&2
    exit 1
}

if ! command -v mariadbd >/dev/null 2>&1; then
    apt-get update -qq
    DEBIAN_FRONTEND=noninteractive apt-get install -y -qq mariadb-server mariadb-client >/dev/null
fi
if ! mariadb -e 'SELECT 1' >/dev/null 2>&1; then
    service mariadb start
fi
"$root/db/load.sh"

start_standin SqlServer "${SQLSERVER_STANDIN_PORT:-1433}"
start_standin ExternalIp 8089
