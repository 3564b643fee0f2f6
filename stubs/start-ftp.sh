#!/usr/bin/env bash
# Starts the FTP server stand-in (stubs/ftp-server.py, Debian's python3-pyftpdlib) on 127.0.0.1:21 with a fresh
# copy of the FTP data (001_MailBooks/src/Data/ftp and 002_part/src/Data/ftp) and a TLS certificate made now for
# 127.0.0.1, which Mono is told to trust. Stops a server it started before. Returns once the server accepts
# connections. Root: $MB_FTP_ROOT (default /tmp/mailbooks-ftp); log: <root>/ftp.log.
set -eu
cd "$(dirname "$0")/.."
root=${MB_FTP_ROOT:-/tmp/mailbooks-ftp}

if [ -f "$root/ftp.pid" ]; then
  pid=$(cat "$root/ftp.pid")
  kill "$pid" 2>/dev/null || true
  for _ in $(seq 50); do kill -0 "$pid" 2>/dev/null || break; sleep 0.1; done
fi
pkill -f "stubs/ftp-server.py" 2>/dev/null && sleep 0.5 || true
rm -rf "$root"
mkdir -p "$root/data"
for tree in 001_MailBooks/src/Data/ftp 002_part/src/Data/ftp; do
  [ -d "$tree" ] && cp -r "$tree/." "$root/data/"
done
# The server's date and time (GetDateAndTime) is the name of the file in MB_Settings' /log/: yyyyMMdd_HHmmss.
mkdir -p "$root/data/MB_Settings/log"
touch "$root/data/MB_Settings/log/$(date +%Y%m%d_%H%M%S)"

# TLS: a certificate for 127.0.0.1 made now, signed by a CA kept in $MB_FTP_CA (made once) that cert-sync puts in
# this user's Mono trust store, so the programs' check (no SslPolicyErrors) passes.
ca=${MB_FTP_CA:-${HOME:-/root}/.config/mailbooks-ftp}
if [ ! -f "$ca/ca.crt" ]; then
  mkdir -p "$ca"
  openssl req -x509 -newkey rsa:2048 -nodes -days 3650 -subj "/O=MailBooks test/CN=MailBooks FTP CA $(date +%s)" \
    -keyout "$ca/ca.key" -out "$ca/ca.crt" 2>/dev/null
fi
cert-sync --quiet --user "$ca/ca.crt"
openssl req -newkey rsa:2048 -nodes -subj /CN=127.0.0.1 -keyout "$root/ftp.key" -out "$root/ftp.csr" 2>/dev/null
openssl x509 -req -in "$root/ftp.csr" -CA "$ca/ca.crt" -CAkey "$ca/ca.key" -set_serial "$(date +%s%N)" -days 30 \
  -extfile <(echo subjectAltName=IP:127.0.0.1) -out "$root/ftp.crt" 2>/dev/null

setsid /usr/bin/python3 stubs/ftp-server.py "$root/data" "$root/ftp.crt" "$root/ftp.key" \
  >"$root/ftp.log" 2>&1 </dev/null &
echo $! >"$root/ftp.pid"
# Ready once this server has bound its port (its log says so) and accepts a connection.
for _ in $(seq 100); do
  kill -0 "$(cat "$root/ftp.pid")" 2>/dev/null || break
  if grep -q ">>> starting" "$root/ftp.log" && (exec 3<>/dev/tcp/127.0.0.1/21) 2>/dev/null; then exit 0; fi
  sleep 0.1
done
echo "FTP server did not start; see $root/ftp.log" >&2
exit 1
