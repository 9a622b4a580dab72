#!/usr/bin/env bash
# プログラムの起動: パッケージ導入、ビルド、PostgreSQL (.data/pgdata、初回はスキーマ投入) を起動して MT2108.exe を実行。
# 引数はそのままプログラムのコマンドラインへ。終了時にデータベースを停止する。
. "$(dirname "$0")/common.sh"
build
pg_start "$ROOT/.data/pgdata"
trap 'pg_stop "$ROOT/.data/pgdata"' EXIT
cd "$ROOT/src/bin/Debug/net48"
if [ -n "$DISPLAY" ]; then mono MT2108.exe "$@"; else xvfb-run -a -s "-screen 0 1280x1024x24" mono MT2108.exe "$@"; fi
