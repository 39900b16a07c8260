#!/usr/bin/env bash
# Installs what the build, the program and the tests need on a Debian 12 machine (run as root).
set -euo pipefail
cd "$(dirname "$0")/.."
export DEBIAN_FRONTEND=noninteractive
need=""
for p in mono-devel libmono-system-windows-forms4.0-cil libmono-i18n-cjk4.0-cil postgresql-15-orafce \
         xvfb xauth fonts-ipafont-gothic cups printer-driver-cups-pdf poppler-utils; do
  dpkg -s "$p" >/dev/null 2>&1 || need="$need $p"
done
if [ -n "$need" ]; then
  apt-get update
  apt-get install -y --no-install-recommends $need
fi
# The forms name Windows' Japanese fonts: let fontconfig hand them the IPA Gothic fonts.
if ! cmp -s scripts/msfonts.conf /etc/fonts/conf.d/90-mt2540-msfonts.conf; then
  cp scripts/msfonts.conf /etc/fonts/conf.d/90-mt2540-msfonts.conf
  fc-cache -f >/dev/null
fi
