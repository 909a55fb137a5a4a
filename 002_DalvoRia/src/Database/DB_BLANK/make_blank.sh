#!/bin/sh
# Makes the blank databases settings.mdb and epos-db.mdb (SQLite files, read through the Jet
# stand-in in stubs/OleDb) from settings.sql and epos-db.sql beside this script.
# Usage: make_blank.sh [out_dir]   (default: this folder). Needs the sqlite3 command.
set -e
here=$(cd "$(dirname "$0")" && pwd)
out=${1:-$here}
mkdir -p "$out"
for db in settings epos-db; do
    rm -f "$out/$db.mdb"
    sqlite3 "$out/$db.mdb" < "$here/$db.sql"
done
