#!/usr/bin/env bash
# Stand-in for the patch servers that the three windows download from (one folder each: iserv, iss, issod).
# Serves FOLDER (laid out as <name>/Version.txt and <name>/<version>/<file>) over HTTP on 127.0.0.1:PORT,
# handing on to python3's http.server. Usage: stubs/patch-server.sh FOLDER [PORT]
exec python3 -m http.server --bind 127.0.0.1 --directory "$1" "${2:-8000}"
