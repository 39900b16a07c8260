#!/usr/bin/env bash
# Installs what is missing, starts the printer and the test database (loaded from tests/data), builds
# everything and runs all tests under Mono and Xvfb. The last line reads "N passed, N failed".
set -uo pipefail
cd "$(dirname "$0")/.."
bash scripts/setup.sh >/dev/null || exit 1
bash scripts/printer.sh || exit 1
bash scripts/db.sh mt2540_test tests/data/test.sql >/dev/null || exit 1
dotnet build MT2540.slnx -nologo -v q || exit 1
cd tests/out
MONO_IOMAP=all xvfb-run -a -s "-screen 0 1280x1024x24" \
  mono xunit.console.exe MT2540.Tests.dll -noappdomain -noshadow -parallel none -xml results.xml | tee run.log
total=$(grep -o 'total="[0-9]*"' results.xml | head -1 | tr -dc 0-9)
failed=$(grep -o 'failed="[0-9]*"' results.xml | head -1 | tr -dc 0-9)
errors=$(grep -o 'errors="[0-9]*"' results.xml | head -1 | tr -dc 0-9)
total=${total:-0}; failed=$(( ${failed:-1} + ${errors:-0} ))
echo "$(( total - ${failed} )) passed, ${failed} failed"
[ "$failed" -eq 0 ] && [ "$total" -gt 0 ]
