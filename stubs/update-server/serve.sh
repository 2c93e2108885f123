#!/usr/bin/env bash
# STAND-IN for the maker's update server, which is outside this program. It serves this folder on
# 127.0.0.1 (port $1, default 8123) with python's http.server:
#   <ProgName>[Beta]Version.txt   first line: the newest version
#   <ProgName>[Beta]Details.html  what is new
#   <ProgName>[Beta]Upd.exe       the updater file, a dummy text file
# The updater fetches the updater file from the folder of the version link.
cd "$(dirname "$0")"
exec python3 -m http.server --bind 127.0.0.1 "${1:-8123}"
