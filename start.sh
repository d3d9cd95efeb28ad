#!/bin/sh
# Starts eLog: builds it, makes the device's folders at the root and, when there is none, a new
# logbook from src/eLog.sql, then runs it under Mono.
set -e
cd "$(dirname "$0")"
dotnet build src/eLog.vbproj -nologo -v q >/dev/null
mkdir -p "/Program Files/eLog" "/My Documents/eLog"
[ -f "/Program Files/eLog/eLog.sdf" ] || sqlite3 "/Program Files/eLog/eLog.sdf" < src/eLog.sql
MONO_IOMAP=all LANG=en_GB.UTF-8 exec mono src/bin/Debug/net48/eLog.exe
