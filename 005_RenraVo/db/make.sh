#!/usr/bin/env bash
# Makes 005's databases (SQLite files that the Jet stand-in opens) in the layout the code
# expects: <dir>/Root.mdb, <dir>/Firm<n>/Firm<n>.mdb, <dir>/Firm<n>/Yr<y>/WinAcc<y>.mdb.
# usage: make.sh <dir> [firm number, default 1] [year numbers..., default 1]
set -euo pipefail
db=$(cd "$(dirname "$0")" && pwd)
dir=$1; firm=${2:-1}; shift $(( $# > 1 ? 2 : 1 )); years=${*:-1}
mkdir -p "$dir/Firm$firm"
[ -f "$dir/Root.mdb" ] || sqlite3 "$dir/Root.mdb" < "$db/Root.sql"
sqlite3 "$dir/Root.mdb" "INSERT INTO WaR01 (Col99, Col98, ColL) SELECT $firm, 'Firm $firm', 0 WHERE NOT EXISTS (SELECT 1 FROM WaR01 WHERE Col99 = $firm)"
[ -f "$dir/Firm$firm/Firm$firm.mdb" ] || sqlite3 "$dir/Firm$firm/Firm$firm.mdb" < "$db/Firm.sql"
for y in $years; do
  mkdir -p "$dir/Firm$firm/Yr$y"
  sqlite3 "$dir/Firm$firm/Yr$y/WinAcc$y.mdb" < "$db/Year.sql"
  sqlite3 "$dir/Firm$firm/Firm$firm.mdb" "INSERT INTO WaF01 (Col99, Col97) VALUES ($y, $y)"
done
