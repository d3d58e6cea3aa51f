#!/usr/bin/env bash
# Starts the host stand-in RKVView with the GarlaRen plug-in under the current X display.
# Creates the database, its schema and, on first start, the AppData folder with its properties
# and an empty property root folder. Env: RKVVIEW_APPDATA (default ./.appdata), DB_PORT, DB_DIR.
set -euo pipefail
top=$(cd "$(dirname "$0")" && pwd)
export RKVVIEW_APPDATA=${RKVVIEW_APPDATA:-$top/.appdata}
export MONO_IOMAP=all
export PATH="$top/stubs/shell:$PATH"
exe="$top/stubs/RKVView/bin/Debug/net48/RKVView.exe"
[ -f "$exe" ] || dotnet build "$top/GarlaRen.sln" -v q -nologo
cs=$("$top/stubs/db/start-db.sh" garlaren | tail -n 1)
props="$RKVVIEW_APPDATA/RKVView.properties"
if [ ! -f "$props" ]; then
  mkdir -p "$RKVVIEW_APPDATA/Liegenschaften"
  printf 'RKVView.FMSTree.LiegRootPath=%s\nRKVView.DataSource.DRARALIO_SQLServer=%s\n' "$RKVVIEW_APPDATA/Liegenschaften" "$cs" > "$props"
fi
cd "$(dirname "$exe")"
exec mono "$exe"
