#!/usr/bin/env bash
# Starts Management Maker under Mono: builds it if needed, makes the database from src/expro4.sql where it is
# missing, points DBMPath and PicPath (ElteTo.ini beside the program) at the data folder, and runs it in the
# user's display, or under Xvfb where there is none.
set -eu
here=$(cd "$(dirname "$0")" && pwd)
data="${MANAGE_DATA:-$here/data}"
app="$here/out/app"
cd "$here"
if [ ! -f "$app/manage.exe" ] || [ -n "$(find src stubs -newer "$app/manage.exe" -type f | head -1)" ]; then
  dotnet build src/manage.vbproj -nologo -v q -o "$app"
fi
mkdir -p "$data"
[ -f "$data/expro4.mdb" ] || sqlite3 "$data/expro4.mdb" < src/expro4.sql
[ -f "$app/ElteTo.ini" ] || printf '[ElteTo]\nDBMPath=%s/\nPicPath=%s/\n' "$data" "$data" > "$app/ElteTo.ini"
export MONO_IOMAP=all LANG=${LANG:-en_US.UTF-8}
if [ -z "${DISPLAY:-}" ]; then exec xvfb-run -a -s "-screen 0 1280x1024x24" mono "$app/manage.exe"; fi
exec mono "$app/manage.exe"
