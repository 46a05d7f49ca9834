#!/usr/bin/env bash
# Starts cupsd when it is not running and makes the cups-pdf printer "PDF" the default printer.
# The printed pages land as PDF files in the folder that /etc/cups/cups-pdf.conf names (Out).
set -e
# lpstat -r exits 0 either way: its words tell whether the scheduler runs.
running() { lpstat -r 2>/dev/null | grep -q 'scheduler is running'; }
if ! running; then
  cupsd
  for i in $(seq 1 40); do running && break; sleep 0.5; done
fi
if ! lpstat -p PDF >/dev/null 2>&1; then
  lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd
fi
if ! lpstat -d 2>/dev/null | grep -q ': PDF$'; then
  lpadmin -d PDF
fi
