#!/usr/bin/env bash
# 全テスト: パッケージ導入、ビルド、使い捨て PostgreSQL (初期設定のポート)、Xvfb 上で xunit。最後に 'N passed, N failed'。
. "$(dirname "$0")/common.sh"
PGDATA=$(mktemp -d /tmp/mt2108-pg.XXXXXX)
trap 'pg_stop "$PGDATA"; rm -rf "$PGDATA"' EXIT
OUT="$ROOT/tests/bin/Debug/net48"
rm -rf "$OUT/INI" "$OUT/spool"
build
pg_start "$PGDATA"
cp "$(dotnet nuget locals global-packages -l | sed 's/^global-packages: //')"xunit.runner.console/2.9.3/tools/net48/* "$OUT/"
cd "$OUT"
# ファイナライザーでの例外で実行中の xunit が落ちないように (Mono)
sed -i "s|<runtime>|<runtime><legacyUnhandledExceptionPolicy enabled=\"1\" />|" xunit.console.exe.config
rm -f r.xml
# 終了コードは結果ファイルから: Mono は終了時のファイナライザーで閉じたフォームを片付ける際に落ちることがある
xvfb-run -a -s "-screen 0 1280x1024x24" mono --debug xunit.console.exe MT2108.Tests.dll -noshadow -appdomains denied -xml r.xml "$@" || true
[ -f r.xml ] || { echo "0 passed, 1 failed"; exit 1; }
awk -F'"' '/<assembly /{for(i=1;i<NF;i++){if($i~/ passed=$/)p+=$(i+1);if($i~/ failed=$/)f+=$(i+1);if($i~/ errors=$/)e+=$(i+1)}} END{printf "%d passed, %d failed\n",p,f+e; exit (p>0 && f+e==0) ? 0 : 1}' r.xml
