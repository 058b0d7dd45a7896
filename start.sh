#!/bin/sh
# Starts H7831RS under Mono. The stand-in database (DB/H7831RS.db beside the program) is made
# from the schema and the sample data when it is missing.
set -e
cd "$(dirname "$0")"
dotnet build src/H7831RS.vbproj -nologo -v q
OUT=src/bin/Debug/net48
if [ ! -f "$OUT/DB/H7831RS.db" ]; then
    cat src/DB/H7831RS.sql stubs/sample.sql | sqlite3 "$OUT/DB/H7831RS.db"
fi
cd "$OUT"
MONO_IOMAP=all exec mono H7831RS.exe
