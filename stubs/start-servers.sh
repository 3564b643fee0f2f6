#!/usr/bin/env bash
# Stands in for the company's SQL Server: starts Debian's MariaDB (mariadbd) on 127.0.0.1:3306 with
# --sql-mode=MSSQL (square-bracket names) and --lower-case-table-names=1 (case-insensitive names), in a
# fresh data folder, creates the database MailBooks and the login mailbooks/mailbooks_pw, loads
# 001_MailBooks/src/Data/*.sql in name order, then starts the FTP server (stubs/start-ftp.sh) if present.
# Idempotent: a MariaDB started by an earlier run is stopped first. Returns once MariaDB accepts connections.
set -eu
here="$(cd "$(dirname "$0")" && pwd)"
root="$(dirname "$here")"
run=/tmp/mailbooks-mariadb
data="$run/data"; sock="$run/mysqld.sock"; pidf="$run/mysqld.pid"

# The previous instance: the mariadbd started on this data folder (found by its command line, so that one whose
# folder was already removed is found too).
for c in /proc/[0-9]*/cmdline; do
  { tr '\0' ' ' <"$c"; } 2>/dev/null | grep -q -- "^mariadbd .*--datadir=$data " || continue
  pid="${c#/proc/}"; pid="${pid%/cmdline}"
  kill "$pid" 2>/dev/null || true
  for _ in $(seq 1 100); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
  kill -0 "$pid" 2>/dev/null && kill -9 "$pid"
done
# A MariaDB that the Debian package started as a service would hold the port: ask it to shut down.
if [ -S /run/mysqld/mysqld.sock ]; then
  mariadb-admin --no-defaults --socket=/run/mysqld/mysqld.sock -uroot shutdown >/dev/null 2>&1 || true
fi
rm -rf "$run"; mkdir -p "$data"

mariadb-install-db --no-defaults --user=root --datadir="$data" --auth-root-authentication-method=socket \
  --skip-test-db >"$run/install.log" 2>&1 || { cat "$run/install.log"; exit 1; }

mariadbd --no-defaults --user=root --datadir="$data" --socket="$sock" --pid-file="$pidf" \
  --bind-address=127.0.0.1 --port=3306 --skip-name-resolve \
  --sql-mode=MSSQL --lower-case-table-names=1 \
  --character-set-server=utf8mb4 --collation-server=utf8mb4_unicode_ci \
  --log-error="$run/error.log" >/dev/null 2>&1 &

for _ in $(seq 1 300); do
  mariadb-admin --no-defaults --socket="$sock" -uroot ping >/dev/null 2>&1 && break
  sleep 0.1
done
mariadb-admin --no-defaults --socket="$sock" -uroot ping >/dev/null 2>&1 || { cat "$run/error.log"; exit 1; }

sql() { mariadb --no-defaults --socket="$sock" -uroot "$@"; }
sql -e "CREATE DATABASE MailBooks CHARACTER SET utf8mb4 COLLATE utf8mb4_unicode_ci;
CREATE USER 'mailbooks'@'127.0.0.1' IDENTIFIED BY 'mailbooks_pw';
CREATE USER 'mailbooks'@'localhost' IDENTIFIED BY 'mailbooks_pw';
GRANT ALL ON MailBooks.* TO 'mailbooks'@'127.0.0.1';
GRANT ALL ON MailBooks.* TO 'mailbooks'@'localhost';"
for f in "$root"/001_MailBooks/src/Data/*.sql; do
  [ -e "$f" ] || continue
  sql --default-character-set=utf8mb4 MailBooks <"$f" || { echo "start-servers.sh: loading $f failed" >&2; exit 1; }
done

if [ -f "$here/start-ftp.sh" ]; then
  bash "$here/start-ftp.sh"
fi
