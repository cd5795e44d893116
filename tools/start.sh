#!/usr/bin/env bash
# ビルドして部門年間実績表を起動する（私用 PostgreSQL を .pgdata に作り、終了時に止める）
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
source "$ROOT/tools/services.sh"
dotnet build "$ROOT/src/BRITENO.vbproj" -nologo -v q
trap stop_all EXIT
start_pg "$ROOT/.pgdata"
start_x
[ -f "$ROOT/tools/cups.sh" ] && bash "$ROOT/tools/cups.sh" start
cd "$ROOT/src/bin/Debug/net48"
LC_ALL=C sed -i "s/Port=[0-9]*/Port=$BRITENO_PGPORT/" INI/初期設定.xml
MONO_IOMAP=all mono BRITENO.exe "$@"
