#!/bin/bash
# Starts the FTP server the program sends to and fetches from: Debian's pyftpdlib on 127.0.0.1.
# Settings: FTP_DIR (its folder), FTP_PORT, FTP_USER, FTP_PASSWORD; the defaults match the
# shipped NORVATEC.INI.
FTP_DIR=${FTP_DIR:-/srv/telmetor-ftp}
mkdir -p "$FTP_DIR"
exec /usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p "${FTP_PORT:-2121}" -w -d "$FTP_DIR" \
    -u "${FTP_USER:-telmetor}" -P "${FTP_PASSWORD:-telmetor}"
