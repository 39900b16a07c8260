#!/usr/bin/env bash
# Starts CUPS and makes its cups-pdf queue "PDF" the default printer: a printed job lands as a PDF in ~/PDF.
set -euo pipefail
pgrep -x cupsd >/dev/null || { cupsd; sleep 1; }
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd -E 2>/dev/null
lpadmin -d PDF
