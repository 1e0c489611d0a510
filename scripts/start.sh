#!/usr/bin/env bash
# Starts the program: PostgreSQL, the SQL Server stand-in, then the system menu.
set -euo pipefail
ROOT="$(cd "$(dirname "$0")/.." && pwd)"
export MONO_IOMAP=all
export FONTCONFIG_FILE="$ROOT/scripts/fonts.conf"
[ -f "$ROOT/bin/FkHb_Menu.exe" ] || dotnet build "$ROOT/MiteRio.sln" -nologo -v q
"$ROOT/scripts/start-db.sh"
cd "$ROOT/bin"
exec mono FkHb_Menu.exe
