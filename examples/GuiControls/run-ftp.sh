#!/usr/bin/env bash
# Opens the example's Ftp page against a loopback FTP server (Debian's python3-pyftpdlib on
# 127.0.0.1:21, user "user", password "pass") serving a temp folder with a few files.
# usage: examples/GuiControls/run-ftp.sh [SECONDS]   (needs DISPLAY; run from anywhere)
set -euo pipefail
here="$(cd "$(dirname "$0")" && pwd)"
dir="$(mktemp -d)"
mkdir -p "$dir/DATA/2024" "$dir/SETTING"
echo "1,2,3" > "$dir/DATA/2024/REC001.CSV"
echo "setting" > "$dir/SETTING/SET001.SET"
/usr/bin/python3 -m pyftpdlib -i 127.0.0.1 -p 21 -d "$dir" -u user -P pass > "$dir.log" 2>&1 &
server=$!
trap 'kill $server 2>/dev/null; rm -rf "$dir" "$dir.log"' EXIT
sleep 1
MONO_IOMAP=all mono "$here/bin/Debug/GuiControls.exe" Ftp --ftp-user user --ftp-pass pass --exit-after "${1:-10}"
