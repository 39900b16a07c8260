#!/usr/bin/env bash
# Starts MT2540: installs what is missing, brings the database up (loaded with db/seed.sql the first
# time), builds, and runs the program under Mono on $DISPLAY, or under Xvfb when there is none.
# Arguments are handed to the program (e.g. "1" sets 原単価 and 粗利益 to 0).
set -euo pipefail
cd "$(dirname "$0")/.."
bash scripts/setup.sh >/dev/null
bash scripts/printer.sh
pg_ctlcluster 15 main start 2>/dev/null || true
if ! su postgres -c "psql -Atc \"SELECT 1 FROM pg_database WHERE datname = 'mt2540'\"" | grep -q 1; then
  bash scripts/db.sh mt2540 db/seed.sql
fi
dotnet build src/MT2540.vbproj -nologo -v q
export MONO_IOMAP=all MONO_WINFORMS_XIM_STYLE=disabled
if [ -n "${DISPLAY:-}" ]; then
  exec mono bin/MT2540.exe "$@"
else
  exec xvfb-run -a -s "-screen 0 1280x1024x24" mono bin/MT2540.exe "$@"
fi
