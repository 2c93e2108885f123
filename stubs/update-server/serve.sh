#!/usr/bin/env bash
# STAND-IN for the maker's update server, which is outside this program. It serves this folder on
# 127.0.0.1 (port $1, default 8765) with python's http.server:
#   <ProgName>_version.txt      first line: the newest version      (<ProgName>Beta_... for betas)
#   <ProgName>_details.txt      what is new, as plain text
#   <ProgName>Upd.exe           the updater file, a dummy text file  (<ProgName>BetaUpd.exe)
# The updater fetches the updater file from the folder of the version link.
cd "$(dirname "$0")"
exec python3 -m http.server --bind 127.0.0.1 "${1:-8765}"
