#!/usr/bin/env bash
# Starts the stand-in of the document store's web API on 127.0.0.1:5108, after the database
# (stubs/SqlServer/start.sh), and points this machine's registry values url and token
# (HKCU\SOFTWARE\Top System\GED, in Mono's registry) at it. Does nothing when it already runs.
set -euo pipefail
here=$(cd "$(dirname "$0")" && pwd)
port=5108
key="$HOME/.mono/registry/CurrentUser/software/top system/ged"
up() { (exec 3<>"/dev/tcp/127.0.0.1/$port") 2>/dev/null; }
if ! up; then
  token=$(od -An -tx1 -N16 /dev/urandom | tr -d ' \n')
  mkdir -p "$key"
  printf '<values>\n<value name="url"\ntype="string">http://127.0.0.1:%s/</value>\n<value name="token"\ntype="string">%s</value>\n</values>\n' "$port" "$token" >"$key/values.xml"
  dotnet build "$here/GedApi.csproj" -v q -nologo >/dev/null
  MIRIDOR_GED_TOKEN=$token MIRIDOR_GED_URL=http://127.0.0.1:$port nohup dotnet "$here/bin/Debug/net10.0/GedApi.dll" >"${MIRIDOR_DB_DIR:-/var/tmp/miridor-mariadb}/gedapi.log" 2>&1 &
  for _ in $(seq 60); do up && break; sleep 0.5; done
  up || { echo "The web API stand-in did not start; see its gedapi.log" >&2; exit 1; }
fi
