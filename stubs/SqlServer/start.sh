#!/usr/bin/env bash
# Starts the SQL Server stand-in: a MariaDB server of its own (data in $MIRIDOR_DB_DIR, socket and
# port 3306 on 127.0.0.1) loaded with stubs/SqlServer/*.sql, and the TDS front (127.0.0.1:1433)
# that hands every login and statement on to it; installs 003's avo.ini. Does nothing for a part
# that already runs.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
data=${MIRIDOR_DB_DIR:-/var/tmp/miridor-mariadb}
sock=$data/mysqld.sock
up() { (exec 3<>"/dev/tcp/127.0.0.1/$1") 2>/dev/null; }

if ! up 3306; then
  if [ ! -d "$data/mysql" ]; then
    mkdir -p "$data"
    mariadb-install-db --user=root --datadir="$data" --auth-root-authentication-method=socket >/dev/null
  fi
  mariadbd --user=root --datadir="$data" --socket="$sock" --port=3306 --bind-address=127.0.0.1 \
    --pid-file="$data/mysqld.pid" --log-error="$data/error.log" --skip-log-bin \
    --lower-case-table-names=1 --sql-mode=MSSQL,NO_BACKSLASH_ESCAPES \
    --character-set-server=utf8mb4 --collation-server=utf8mb4_general_ci >/dev/null 2>&1 &
  for _ in $(seq 60); do up 3306 && break; sleep 0.5; done
  up 3306 || { echo "MariaDB did not start; see $data/error.log" >&2; exit 1; }
fi
# The database objects, and the logins av<user> (the user running the programs) and avcondb.
for f in "$here"/*.sql; do
  sed "s/@@AVUSER@@/av$(id -un | tr '[:upper:]' '[:lower:]')/g" "$f" | mariadb --socket="$sock" -uroot
done

# The avo.ini of this machine (003), where IniFile.Path looks under Mono, unless one is there.
ini="/usr/share/Top System/Miridor/avo.ini"
[ -f "$ini" ] || install -D -m 666 "$here/../../003_MiridorCommonLibrary/avo.ini" "$ini"

if ! up 1433; then
  dotnet build "$here/SqlServer.csproj" -v q -nologo >/dev/null
  nohup dotnet "$here/bin/Debug/net10.0/SqlServer.dll" >"$data/tds.log" 2>&1 &
  for _ in $(seq 60); do up 1433 && break; sleep 0.5; done
  up 1433 || { echo "The TDS stand-in did not start; see $data/tds.log" >&2; exit 1; }
fi
