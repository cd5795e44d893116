#!/usr/bin/env bash
# 試験・起動で使う私用の PostgreSQL と Xvfb（ウィンドウマネージャー openbox 付き）を起動・停止する（source して使う）
#   BRITENO_PGPORT   PostgreSQL のポート（既定 54329、ループバックのみ）
#   BRITENO_DISPLAY  DISPLAY が無いときの Xvfb 画面（既定 :99）
BRITENO_PGPORT=${BRITENO_PGPORT:-54329}
export BRITENO_PGPORT
PG_BIN=/usr/lib/postgresql/15/bin
STARTED_PG=""
STARTED_X=""
STARTED_WM=""

# $1 = データフォルダ。新しいフォルダなら初期化してスキーマを１回だけ読み込む
start_pg() {
  local dir=$1 fresh=0
  if [ ! -f "$dir/PG_VERSION" ]; then
    mkdir -p "$dir"; chown postgres "$dir"
    runuser -u postgres -- "$PG_BIN/initdb" -D "$dir" -U postgres --auth=trust -E UTF8 --locale=C.UTF-8 >/dev/null
    fresh=1
  fi
  runuser -u postgres -- "$PG_BIN/pg_ctl" -D "$dir" -l "$dir/server.log" -w \
    -o "-p $BRITENO_PGPORT -k $dir -c listen_addresses=localhost" start >/dev/null
  STARTED_PG=$dir
  if [ "$fresh" = 1 ]; then
    psql -h localhost -p "$BRITENO_PGPORT" -U postgres -qc "CREATE DATABASE briteno" >/dev/null
    psql -h localhost -p "$BRITENO_PGPORT" -U postgres -d briteno -q -v ON_ERROR_STOP=1 -f "$ROOT/src/DB/BRITENO.sql" >/dev/null
  fi
}

start_x() {
  if [ -z "${DISPLAY:-}" ]; then
    export DISPLAY=${BRITENO_DISPLAY:-:99}
    Xvfb "$DISPLAY" -screen 0 1280x1024x24 -nolisten tcp >/dev/null 2>&1 &
    STARTED_X=$!
    sleep 1
    openbox >/dev/null 2>&1 &
    STARTED_WM=$!
    sleep 1
  fi
}

stop_all() {
  [ -n "$STARTED_WM" ] && kill "$STARTED_WM" 2>/dev/null || true
  [ -n "$STARTED_X" ] && kill "$STARTED_X" 2>/dev/null || true
  [ -n "$STARTED_PG" ] && runuser -u postgres -- "$PG_BIN/pg_ctl" -D "$STARTED_PG" -m fast stop >/dev/null 2>&1 || true
  [ -f "$ROOT/tools/cups.sh" ] && bash "$ROOT/tools/cups.sh" stop || true
}
