#!/usr/bin/env bash
# Builds the whole program and runs its tests on the stand-in database.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
export FONTCONFIG_FILE="$PWD/scripts/fonts.conf"
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb)
command -v xauth >/dev/null || need+=(xauth)
command -v xdg-open >/dev/null || need+=(xdg-utils)
ls /usr/lib/postgresql/*/bin/postgres >/dev/null 2>&1 || need+=(postgresql)
dpkg -s fonts-ipafont-gothic >/dev/null 2>&1 || need+=(fonts-ipafont-gothic)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
dotnet build MiteRio.sln -nologo -v q
scripts/start-db.sh
status=0; passed=0; failed=0
log=$(mktemp)
for p in $(grep -o 'tests\\[^"]*\.vbproj' MiteRio.sln | tr '\\' /); do
  grep -q Microsoft.NET.Test.Sdk "$p" || continue
  xvfb-run -a dotnet test "$p" --no-build -nologo 2>&1 | tee "$log" || status=1
  passed=$((passed + $(awk '/Passed: +[0-9]+/ {sub(/.*Passed: +/, ""); n += $1} END {print n + 0}' "$log")))
  failed=$((failed + $(awk '/Failed: +[0-9]+/ {sub(/.*Failed: +/, ""); n += $1} END {print n + 0}' "$log")))
done
rm -f "$log"
echo "$passed passed, $failed failed"
exit $status
