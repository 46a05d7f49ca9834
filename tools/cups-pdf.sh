#!/usr/bin/env bash
# Starts cupsd when it is not running and makes the cups-pdf printer "PDF" the default printer.
# The printed pages land as PDF files in the folder that /etc/cups/cups-pdf.conf names (Out).
set -e
if ! lpstat -r >/dev/null 2>&1; then
  cupsd
  for i in $(seq 1 20); do lpstat -r >/dev/null 2>&1 && break; sleep 0.5; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
if ! lpstat -d 2>/dev/null | grep -q ': PDF$'; then
  lpadmin -d PDF
fi
