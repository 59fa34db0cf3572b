#!/usr/bin/env bash
# Stand-in for the host program that starts TorviRen: lays what the run needs from stubs/ beside the
# built TorviRen.exe when it is not there yet, then starts TorviRen.exe under Mono with the
# arguments it is given, as the host would. TORVIREN_DIR names another program folder.
set -e
stubs=$(cd "$(dirname "$0")" && pwd)
app=${TORVIREN_DIR:-$stubs/../src/bin/Release/net48}
mkdir -p "$app/db"
[ -f "$app/db/C7ProDB.mdb" ] || sqlite3 "$app/db/C7ProDB.mdb" < "$stubs/db/C7ProDB.sql"
[ -d "$app/torviren_library" ] || cp -r "$stubs/torviren_library" "$app/"
cd "$app"
MONO_IOMAP=all exec mono TorviRen.exe "$@"
