#!/usr/bin/env bash
# Sample data for trying the program under Mono: makes RPPCAL under the HOME it is given, the
# folder that the forms read as My Documents. recept.mdb is an SQLite file made from
# src/schema.sql, which the database stand-in (stubs/OleDb.vb) reads in place of Access.
# Needs sqlite3, iconv and ImageMagick's convert.
set -euo pipefail
home=${1:?usage: stubs/sample-data.sh HOME}
here=$(cd "$(dirname "$0")/.." && pwd)
root=$home/RPPCAL
if [ -e "$root" ]; then echo "$root exists already" >&2; exit 1; fi
mkdir -p "$root/YAKIMG_NOW" "$root/YAKIMG_OLD" "$root/YAKIMG_NEW" "$home/import"

# code, name in the database (half-width), name in the CSV (full-width); the last is only in YAKSUB.
drugs=(
  "1111111110|ｱﾑﾛｼﾞﾝOD5MG|アムロジンＯＤ５ｍｇ"
  "2222222220|ｺｰﾄﾘﾙ10MG|コートリル１０ｍｇ"
  "3333333330|ｺ-ﾋﾟﾝ2MG|コーピン２ｍｇ"
  "4444444440|ﾛｷｿﾆﾝ60MG|ロキソニン６０ｍｇ"
  "5555555550|ｷｭｳﾔｸ100MG|キュウヤク１００ｍｇ"
)
tmp=$(mktemp -d)
trap 'rm -rf "$tmp"' EXIT
for d in "${drugs[@]}"; do
  IFS='|' read -r code name full <<<"$d"
  table=YAKSUB20; [ "$code" = 5555555550 ] && table=YAKSUB
  echo "$code,1,$name" >>"$tmp/$table.csv"
  # The drug master: 32 fields, field 2 the first nine digits of the code.
  fields=(); for i in $(seq 0 31); do fields[i]=""; done
  fields[2]=${code:0:9}; fields[4]=$full; fields[6]=$name; fields[11]=$code; fields[31]=1
  (IFS=,; echo "${fields[*]}") >>"$tmp/master.csv"
done
iconv -f UTF-8 -t SHIFT_JIS "$tmp/master.csv" >"$root/医薬品マスター.csv"
sqlite3 "$root/recept.mdb" <<SQL
.read $here/src/schema.sql
.mode csv
.import $tmp/YAKSUB20.csv YAKSUB20
.import $tmp/YAKSUB.csv YAKSUB
SQL

photo() { convert -size 120x120 "xc:$1" "$2"; }
photo tomato "$root/YAKIMG_NOW/1111111110.jpg"
photo steelblue "$root/YAKIMG_NOW/2222222220.jpg"
photo gold "$root/YAKIMG_OLD/1111111110(20250101-0900).jpg"
photo orchid "$root/YAKIMG_OLD/9999999990(20250101-0900).jpg"
# A folder to import: a replacement, a new image, and a file that doesn't qualify.
photo seagreen "$home/import/2222222220.jpg"
photo orange "$home/import/4444444440.jpg"
photo gray "$home/import/photo.jpg"
echo "sample data in $root; images to import in $home/import"
