# 共通: Debian パッケージの導入、PostgreSQL の起動・停止、ビルド (test.sh と run.sh から読み込む)
set -e
ROOT=$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)
PKGS="mono-devel xvfb xauth libgdiplus fonts-ipafont-gothic postgresql poppler-utils xdotool"
missing=""
for p in $PKGS; do dpkg -s "$p" >/dev/null 2>&1 || missing="$missing $p"; done
if [ -n "$missing" ]; then
  echo "installing:$missing"
  apt-get update -qq && DEBIAN_FRONTEND=noninteractive apt-get install -y -qq $missing >/dev/null
fi
export MONO_IOMAP=all
# ポートは初期設定ファイル (INI\初期設定.xml) の接続文字列から
PGPORT=$(iconv -f SHIFT_JIS -t UTF-8 "$ROOT/src/INI/初期設定.xml" | grep -o 'Port=[0-9]*' | cut -d= -f2)
PGBIN=$(ls -d /usr/lib/postgresql/*/bin | sort -V | tail -1)

# $1 = データフォルダ。新しければ initdb してスキーマ (src/schema.sql) を流す
pg_start() {
  local new=0
  if [ ! -f "$1/PG_VERSION" ]; then
    mkdir -p "$1"; chown postgres:postgres "$1"; new=1
    runuser -u postgres -- "$PGBIN/initdb" -D "$1" -U postgres -A trust -E UTF8 --locale=C.UTF-8 >/dev/null
  fi
  runuser -u postgres -- "$PGBIN/pg_ctl" -D "$1" -l "$1/server.log" -w -t 30 \
    -o "-p $PGPORT -c listen_addresses=127.0.0.1 -k $1" start >/dev/null
  if [ $new = 1 ]; then
    "$PGBIN/createdb" -h 127.0.0.1 -p "$PGPORT" -U postgres mt2108
    "$PGBIN/psql" -q -h 127.0.0.1 -p "$PGPORT" -U postgres -d mt2108 -v ON_ERROR_STOP=1 -f "$ROOT/src/schema.sql" >/dev/null
  fi
}
pg_stop() { runuser -u postgres -- "$PGBIN/pg_ctl" -D "$1" -m fast stop >/dev/null; }

build() { dotnet build "$ROOT/MT2108.slnx" -nologo -v q -clp:ErrorsOnly; }
