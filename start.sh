#!/bin/bash
# Starts Quote, or the example named as the argument (DataGridColumnsExample, DataSetsExample),
# from the build that build.sh made. Quote keeps its data in Quotation.mdb in the folder that
# QUOTE_DATA_DIR names (default: the current folder), made from the schema where it is missing.
here="$(cd "$(dirname "$0")" && pwd)"
if [ -n "$1" ]; then
  exe="$here/examples/$1/bin/Debug/net48/$1.exe"
else
  db="${QUOTE_DATA_DIR:-$PWD}/Quotation.mdb"
  [ -f "$db" ] || sqlite3 "$db" < "$here/Quote/Quotation.sql"
  exe="$here/Quote/bin/Debug/net48/Quote.exe"
fi
if [ -z "$DISPLAY" ]; then exec xvfb-run -a mono "$exe"; else exec mono "$exe"; fi
