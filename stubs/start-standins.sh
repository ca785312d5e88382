#!/usr/bin/env bash
# Starts the stand-in servers in the background (FTP, SMTP, portal) with Debian's python3, their folders under
# ${STANDINS:-/tmp/eas-standins}, logs in its log/ folder, and waits until each listens. Their ids are kept in
# its pids file; the next start ends those servers, and no other process.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
dir=${STANDINS:-/tmp/eas-standins}
mkdir -p "$dir/log" "$dir/ftp" "$dir/mail" "$dir/portal"
if [ -f "$dir/pids" ]; then kill $(cat "$dir/pids") 2>/dev/null || true; sleep 0.5; fi
nohup /usr/bin/python3 "$here/ftp_server.py" "$dir/ftp" > "$dir/log/ftp.log" 2>&1 &
echo $! > "$dir/pids"
nohup /usr/bin/python3 "$here/smtp_server.py" "$dir/mail" > "$dir/log/smtp.log" 2>&1 &
echo $! >> "$dir/pids"
nohup /usr/bin/python3 "$here/portal_server.py" "$dir/portal" > "$dir/log/portal.log" 2>&1 &
echo $! >> "$dir/pids"
for port in 21 2121 587 8080; do
  for i in $(seq 1 50); do (exec 3<>/dev/tcp/127.0.0.1/$port) 2>/dev/null && break; sleep 0.2; done
done
# Mono trusts the SMTP stand-in's certificate
cert-sync --quiet "$dir/tls/cert.pem" >/dev/null 2>&1 || cert-sync "$dir/tls/cert.pem"
