#!/usr/bin/env bash
# Builds the whole program and runs its tests on the stand-in database.
set -euo pipefail
cd "$(dirname "$0")/.."
export MONO_IOMAP=all
need=()
command -v mono >/dev/null || need+=(mono-complete)
command -v xvfb-run >/dev/null || need+=(xvfb)
command -v xauth >/dev/null || need+=(xauth)
ls /usr/lib/postgresql/*/bin/postgres >/dev/null 2>&1 || need+=(postgresql)
dpkg -s fonts-ipafont-gothic >/dev/null 2>&1 || need+=(fonts-ipafont-gothic)
if [ ${#need[@]} -gt 0 ]; then
  apt-get update
  DEBIAN_FRONTEND=noninteractive apt-get install -y "${need[@]}"
fi
dotnet build MiteRio.sln -nologo -v q
scripts/start-db.sh
status=0
for p in $(grep -o 'tests\\[^"]*\.vbproj' MiteRio.sln | tr '\\' /); do
  xvfb-run -a dotnet test "$p" --no-build -nologo || status=1
done
exit $status
