#!/usr/bin/env bash
# A real FTP server on this machine for runs and tests of the FTP jobs: Debian's
# python3-pyftpdlib, serving FOLDER to one user with write access.
# Usage: tests/ftpserver.sh PORT FOLDER USER PASSWORD [ADDRESS]   (ADDRESS defaults to 127.0.0.1)
# The program reaches it through its FTP setting, e.g. ftp://127.0.0.1:PORT/ in frmFTPSettings
# or frmIXTALIA2AscendMain. Its log goes to $FTPSERVER_LOG when that is set. Stop it by its pid.
set -eu
port=$1 dir=$2 user=$3 pw=$4 addr=${5:-127.0.0.1}
for py in /usr/bin/python3 python3; do
  if "$py" -c 'import pyftpdlib' 2>/dev/null; then
    exec "$py" -m pyftpdlib -i "$addr" -p "$port" -d "$dir" -u "$user" -P "$pw" -w >>"${FTPSERVER_LOG:-/dev/null}" 2>&1
  fi
done
echo "ftpserver.sh: python3-pyftpdlib is not installed (apt-get install python3-pyftpdlib)" >&2
exit 1
