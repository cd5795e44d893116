#!/usr/bin/env bash
# ビルドして全試験を実行する（私用 PostgreSQL・Xvfb・CUPS を起動し、終了時に止める）
set -euo pipefail
ROOT=$(cd "$(dirname "$0")/.." && pwd)
source "$ROOT/tools/services.sh"
dotnet build "$ROOT/tests/BRITENO.Tests.vbproj" -nologo -v q
PGDIR=$(mktemp -d /tmp/briteno-pg.XXXXXX)
trap 'stop_all; rm -rf "$PGDIR"' EXIT
start_pg "$PGDIR"
start_x
[ -f "$ROOT/tools/cups.sh" ] && bash "$ROOT/tools/cups.sh" start
cd "$ROOT/tests/bin/Debug/net48"
MONO_IOMAP=all mono xunit.console.exe BRITENO.Tests.exe -appdomains denied -parallel none -noshadow "$@"
