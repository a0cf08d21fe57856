#!/usr/bin/env bash
# Creates the program's databases in MariaDB where they are missing and loads db/ into each:
# every db/schema/*.sql, then db/procedures/*.sql, then db/seed/*.sql, in file-name order.
# Usage: db/load.sh [database ...]   (default: CSPS_Prod CSPS_Training CSPS_Local)
# A database that exists already is left as it is; a load that fails drops the half-loaded database.
set -euo pipefail
here="$(cd "$(dirname "${BASH_SOURCE[0]}")" && pwd)"
mariadb="${MARIADB:-mariadb}"
[ $# -gt 0 ] || set -- CSPS_Prod CSPS_Training CSPS_Local

for db in "$@"; do
    if [ -n "$($mariadb -N -e "SHOW DATABASES LIKE '$db'")" ]; then
        continue
    fi
    echo "Loading database $db"
    $mariadb -e "CREATE DATABASE \`$db\` CHARACTER SET utf8mb4 COLLATE utf8mb4_general_ci"
    for dir in schema procedures seed; do
        for file in $(LC_ALL=C ls "$here/$dir"/*.sql 2>/dev/null); do
            if ! $mariadb --database="$db" < "$file"; then
                echo "Loading $file into $db failed; database $db dropped" >&2
                $mariadb -e "DROP DATABASE \`$db\`"
                exit 1
            fi
        done
    done
done
