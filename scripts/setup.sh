#!/usr/bin/env bash
# 実行・テストの準備 (source して使う): 足りないパッケージを入れ、PostgreSQL と CUPS (cups-pdf) を起動し、
# データベースを db/ から作り、DISPLAY が無ければ Xvfb を起動する。
ROOT="$(cd "$(dirname "${BASH_SOURCE[0]}")/.." && pwd)"

need=""
for p in mono-complete xvfb xauth postgresql cups printer-driver-cups-pdf fonts-ipafont-gothic; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update -qq
  DEBIAN_FRONTEND=noninteractive apt-get install -y -qq --no-install-recommends $need >/dev/null
fi

# PostgreSQL (オラクルの代わり) とデータベース
service postgresql start >/dev/null
for i in $(seq 1 30); do su postgres -c "pg_isready -q" && break; sleep 1; done
sql() { su postgres -c "psql -qtA -v ON_ERROR_STOP=1 $*"; }
[ "$(sql "-c \"SELECT 1 FROM pg_roles WHERE rolname = 'mt0742'\"")" = 1 ] || \
  sql "-c \"CREATE ROLE mt0742 LOGIN PASSWORD 'mt0742'\""
for db in mt0742 ${MT0742_EXTRA_DB:-}; do
  if [ "$(sql "-c \"SELECT 1 FROM pg_database WHERE datname = '$db'\"")" != 1 ]; then
    sql "-c \"CREATE DATABASE $db OWNER mt0742\""
    PGPASSWORD=mt0742 psql -qtA -v ON_ERROR_STOP=1 -h localhost -U mt0742 -d "$db" -f "$ROOT/db/schema.sql" -f "$ROOT/db/msg.sql" >/dev/null
  fi
done

# プリンター (cups-pdf の仮想プリンターを既定に)
service cups start >/dev/null 2>&1 || cupsd
for i in $(seq 1 30); do lpstat -r >/dev/null 2>&1 && break; sleep 1; done
if ! lpstat -d 2>/dev/null | grep -q "destination:"; then
  lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null
  lpadmin -d PDF
fi

# 画面
if [ -z "${DISPLAY:-}" ]; then
  export DISPLAY=:99
  if ! pgrep -f "Xvfb :99" >/dev/null; then
    rm -f /tmp/.X99-lock /tmp/.X11-unix/X99
    Xvfb :99 -screen 0 1280x1024x24 >/dev/null 2>&1 &
    for i in $(seq 1 60); do [ -S /tmp/.X11-unix/X99 ] && break; sleep 0.5; done
  fi
fi
export MONO_IOMAP=all
