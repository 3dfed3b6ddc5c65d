#!/usr/bin/env bash
# Gives Mono's System.Drawing.Printing a printer: installs CUPS with the PDF printer from Debian's packages,
# starts the scheduler and makes the queue "PDF" the default. Print jobs land as PDF files in $HOME/PDF.
# Run as root; running it again changes nothing.
set -uo pipefail
export DEBIAN_FRONTEND=noninteractive
if ! command -v cupsd >/dev/null || ! command -v lpadmin >/dev/null || [ ! -x /usr/lib/cups/backend/cups-pdf ]; then
  apt-get install -y --no-install-recommends cups cups-client printer-driver-cups-pdf \
    || { apt-get update && apt-get install -y --no-install-recommends cups cups-client printer-driver-cups-pdf; } || exit 1
fi
running() { lpstat -r 2>/dev/null | grep -q "scheduler is running"; }
running || /usr/sbin/cupsd || exit 1
for i in $(seq 20); do running && break; sleep 0.5; done
lpstat -p PDF >/dev/null 2>&1 || lpadmin -p PDF -E -v cups-pdf:/ -P /usr/share/ppd/cups-pdf/CUPS-PDF_opt.ppd 2>/dev/null || exit 1
cupsenable PDF 2>/dev/null; cupsaccept PDF 2>/dev/null
lpadmin -d PDF && lpstat -d
